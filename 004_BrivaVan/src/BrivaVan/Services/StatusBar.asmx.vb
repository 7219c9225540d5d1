' Exposes status bars and the status items inside them as SOAP web methods. Each method hands its
' arguments straight to the StatusBar member of a BrivaVan.Data.Hub and returns that result
' unchanged. Every method follows the same order: it checks the inherited Authenticater gate,
' builds the hub through SetConnection, delegates to the hub, and turns any exception into a
' server-side SoapException. When the gate returns False nothing runs, and the caller gets the
' default of the declared return type. The hub instance is the only state the methods share, and
' it belongs to the service instance.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System

Namespace BrivaVan.Services

	''' <summary>
	''' The namespace qualifies the XML elements of the SOAP messages and the generated WSDL, so
	''' changing it breaks clients built against the current contract.
	''' </summary>
	<WebService(Namespace:="http://tempuri.org/Services/StatusBar")> _
	Public Class StatusBar
		Inherits beldaVan.Services.BaseClass

#Region " Web Services Designer Generated Data "

		''' <summary>
		''' Data-access hub used by every web method on this instance. It stays Nothing until
		''' SetConnection first runs, so any new method must call SetConnection before touching it.
		''' </summary>
		Private objHub As BrivaVan.Data.Hub

		''' <summary>
		''' Runs the base class constructor first, then the designer setup that creates the
		''' components container released in Dispose.
		''' </summary>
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
		<System.Diagnostics.DebuggerStepThrough()> _
		Private Sub InitializeComponent()
			components = New System.ComponentModel.Container
		End Sub

		''' <summary>
		''' Releases the designer container only on an explicit dispose (disposing True), not during
		''' finalization, and then lets the base class do its own cleanup.
		''' </summary>
		Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
			'CODEGEN: This procedure is required by the Web Services Designer
			'Do not modify it using the code editor.
			If disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
			MyBase.Dispose(disposing)
		End Sub

#End Region

#Region " Connection "

		''' <summary>
		''' Creates the hub at most once per instance, using the value stored under
		''' "connectionString" in the current request's Context.Items. Later calls reuse the same
		''' hub even if that entry has changed since. If the entry is missing, CType yields Nothing,
		''' and the Hub constructor receives that Nothing. Because each caller invokes this inside
		''' its Try block, an error while building the hub reaches the client as a SOAP fault.
		''' </summary>
		Private Sub SetConnection()
			If objHub Is Nothing Then
				objHub = New BrivaVan.Data.Hub(CType(Context.Items("connectionString"), String))
			End If
		End Sub

#End Region

#Region " WebMethods "

#Region " StatusBar "

		''' <summary>
		''' Returns the hub's Boolean delete result. When the gate refuses, Found keeps its default
		''' of False, so a refused caller cannot be told apart from a False reported by the hub.
		''' </summary>
		<WebMethod(Description:="Delete a StatusBar")> _
		Public Function DeleteStatusBar(ByVal IDStatusBar As Integer) As Boolean
			Dim Found As Boolean
			' Authenticater comes from the base class. The empty Else branch means a refusal
			' raises no fault and only yields the default return value; every web method below
			' shares this behaviour.
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.DeleteStatusBar(IDStatusBar)
				Catch ex As Exception
					' Only the message text of the original exception survives here; its type,
					' stack trace and inner exception are not passed on. ServerFaultCode marks the
					' fault as a failure on the server side rather than in the request.
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

		''' <summary>
		''' Arguments are passed to the hub by position, so their order here must match the hub
		''' method's parameter order. Adding or reordering a parameter needs the same change in both
		''' places. The Integer result comes from the hub, and 0 is returned when the gate refuses.
		''' </summary>
		<WebMethod(Description:="Add a StatusBar")> _
		Public Function AddStatusBar(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal AppendVars As String, ByVal BackgroundImage As String, ByVal CssClass As String, ByVal BackgroundColor As String, ByVal xWidth As String, ByVal xHeight As String, ByVal CellPadding As Integer, ByVal CellSpacing As Integer, ByVal Border As Integer) As Integer
			Dim Found As Integer
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.AddStatusBar(CreatedByUsersID, CreatedDate, Title, PortalID, Release, AppendVars, BackgroundImage, CssClass, BackgroundColor, xWidth, xHeight, CellPadding, CellSpacing, Border)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

		''' <summary>
		''' ByRef makes the array an in/out SOAP parameter. The array as it stands after the hub
		''' call is serialized back to the client along with the Integer result. Changing it to
		''' ByVal would change the service contract.
		''' </summary>
		<WebMethod(Description:="Save a collection of StatusBars")> _
		Public Function SaveAllStatusBar(ByRef objStatusBar() As BrivaVan.Transport.StatusBar) As Integer
			Dim Found As Integer
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.SaveAllStatusBar(objStatusBar)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

		''' <summary>
		''' Works like SaveAllStatusBar for a single transport object. The object is sent back to
		''' the client as it stands after the hub call, together with the Integer result, which is 0
		''' on refusal.
		''' </summary>
		<WebMethod(Description:="Save a StatusBar")> _
		Public Function SaveStatusBar(ByRef objStatusBar As BrivaVan.Transport.StatusBar) As Integer
			Dim Found As Integer
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.SaveStatusBar(objStatusBar)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

		''' <summary>
		''' Takes IDStatusBar followed by the same fields, in the same order, as AddStatusBar. A
		''' field added to one method usually needs to be added to the other. Returns False both on
		''' refusal and when the hub reports False.
		''' </summary>
		<WebMethod(Description:="Update a StatusBar")> _
		Public Function UpdateStatusBar(ByVal IDStatusBar As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal AppendVars As String, ByVal BackgroundImage As String, ByVal CssClass As String, ByVal BackgroundColor As String, ByVal xWidth As String, ByVal xHeight As String, ByVal CellPadding As Integer, ByVal CellSpacing As Integer, ByVal Border As Integer) As Boolean
			Dim Found As Boolean
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.UpdateStatusBar(IDStatusBar, CreatedByUsersID, CreatedDate, Title, PortalID, Release, AppendVars, BackgroundImage, CssClass, BackgroundColor, xWidth, xHeight, CellPadding, CellSpacing, Border)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

		''' <summary>
		''' Passes the hub's Integer straight through. What the value means is decided by the hub's
		''' FlipStatusBarRelease, and 0 is also what a refused caller receives.
		''' </summary>
		<WebMethod(Description:="Flip status for a StatusBar")> _
		Public Function FlipStatusBarRelease(ByVal IDStatusBar As Integer) As Integer
			Dim Found As Integer
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.FlipStatusBarRelease(IDStatusBar)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

		''' <summary>
		''' Returns the hub's Integer result for the copy, or 0 when the gate refuses.
		''' </summary>
		<WebMethod(Description:="Copy a StatusBar")> _
		Public Function CopyStatusBar(ByVal IDStatusBar As Integer) As Integer
			Dim Found As Integer
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.CopyStatusBar(IDStatusBar)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

		''' <summary>
		''' Returns Nothing when the gate refuses, so callers must check for Nothing before reading
		''' tables from the DataSet. PortalID is forwarded unchanged as the only filter this layer
		''' supplies.
		''' </summary>
		<WebMethod(Description:="Get a collection of StatusBar as a dataset")> _
		Public Function GetStatusBarDS(ByVal PortalID As Integer) As DataSet
			Dim Found As DataSet
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.GetStatusBarDS(PortalID)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

		''' <summary>
		''' Same query as GetStatusBarDS, but the results come back as an array of transport objects
		''' instead of a DataSet. The array is Nothing on refusal.
		''' </summary>
		<WebMethod(Description:="Get a collection of StatusBar as a transport object array")> _
		Public Function GetStatusBarOBJ(ByVal PortalID As Integer) As BrivaVan.Transport.StatusBar()
			Dim Found() As BrivaVan.Transport.StatusBar
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.GetStatusBarOBJ(PortalID)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

		''' <summary>
		''' Single-row counterpart of GetStatusBarDS, keyed by IDStatusBar. It returns Nothing on
		''' refusal.
		''' </summary>
		<WebMethod(Description:="Get a StatusBar as a dataset")> _
		Public Function GetSingleStatusBarDS(ByVal IDStatusBar As Integer) As DataSet
			Dim Found As DataSet
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.GetSingleStatusBarDS(IDStatusBar)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

		''' <summary>
		''' Single-object counterpart of GetStatusBarOBJ, keyed by IDStatusBar. It returns Nothing
		''' on refusal.
		''' </summary>
		<WebMethod(Description:="Get a StatusBar as a transport object")> _
		Public Function GetSingleStatusBarOBJ(ByVal IDStatusBar As Integer) As BrivaVan.Transport.StatusBar
			Dim Found As BrivaVan.Transport.StatusBar
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.GetSingleStatusBarOBJ(IDStatusBar)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

#End Region

#Region " StatusItem "

		''' <summary>
		''' Status item operations go through the same objHub.StatusBar member as the status bar
		''' operations, with the same gate, connection and fault handling.
		''' </summary>
		<WebMethod(Description:="Delete a StatusItem")> _
		Public Function DeleteStatusItem(ByVal IDStatusItem As Integer) As Boolean
			Dim Found As Boolean
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.DeleteStatusItem(IDStatusItem)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

		''' <summary>
		''' Forwards every field positionally to the hub's AddStatusItem. Selected, EnableCounts,
		''' RequireLogin and Release are Integer here, while Internal, IsDivider, CanMerge and
		''' ShowTitle are Boolean. Any conversion between them is left to the hub. StatusBarID is
		''' forwarded like every other field, and 0 is returned when the gate refuses.
		''' </summary>
		<WebMethod(Description:="Add a StatusItem")> _
		Public Function AddStatusItem(ByVal Title As String, ByVal Tooltip As String, ByVal SortOrder As Integer, ByVal AppendVars As String, ByVal StatusType As Integer, ByVal StatusItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal StatusPortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String, ByVal BackgroundColor As String, ByVal BackgroundImage As String, ByVal CssClass As String, ByVal CssText As String, ByVal IconHeight As Integer, ByVal IconImage As String, ByVal IconWidth As Integer, ByVal IsDivider As Boolean, ByVal RequireLogin As Integer, ByVal Release As Integer, ByVal xWidth As String, ByVal xHeight As String, ByVal CanMerge As Boolean, ByVal CellAlign As Integer, ByVal StatusBarID As Integer, ByVal sURL As String, ByVal CssOnClass As String, ByVal CellvAlign As Integer, ByVal ShowTitle As Boolean) As Integer
			Dim Found As Integer
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.AddStatusItem(Title, Tooltip, SortOrder, AppendVars, StatusType, StatusItemID, Selected, Internal, TabID, ElementsID, StatusPortalID, EnableCounts, spCountType, AuthorizedRoles, BackgroundColor, BackgroundImage, CssClass, CssText, IconHeight, IconImage, IconWidth, IsDivider, RequireLogin, Release, xWidth, xHeight, CanMerge, CellAlign, StatusBarID, sURL, CssOnClass, CellvAlign, ShowTitle)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

		''' <summary>
		''' ByRef array, as in SaveAllStatusBar. The items are serialized back to the client after
		''' the hub call, together with the Integer result.
		''' </summary>
		<WebMethod(Description:="Save a collection of StatusItems")> _
		Public Function SaveAllStatusItem(ByRef objStatusItem() As BrivaVan.Transport.StatusItem) As Integer
			Dim Found As Integer
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.SaveAllStatusItem(objStatusItem)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

		''' <summary>
		''' Single-item form of SaveAllStatusItem. The object goes back to the client by reference
		''' after the hub call.
		''' </summary>
		<WebMethod(Description:="Save a StatusItem")> _
		Public Function SaveStatusItem(ByRef objStatusItem As BrivaVan.Transport.StatusItem) As Integer
			Dim Found As Integer
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.SaveStatusItem(objStatusItem)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

		''' <summary>
		''' Takes IDStatusItem followed by the AddStatusItem field list in the same order.
		''' IDStatusItem and StatusItemID are separate arguments and are forwarded separately.
		''' Returns False on refusal.
		''' </summary>
		<WebMethod(Description:="Update a StatusItem")> _
		Public Function UpdateStatusItem(ByVal IDStatusItem As Integer, ByVal Title As String, ByVal Tooltip As String, ByVal SortOrder As Integer, ByVal AppendVars As String, ByVal StatusType As Integer, ByVal StatusItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal StatusPortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String, ByVal BackgroundColor As String, ByVal BackgroundImage As String, ByVal CssClass As String, ByVal CssText As String, ByVal IconHeight As Integer, ByVal IconImage As String, ByVal IconWidth As Integer, ByVal IsDivider As Boolean, ByVal RequireLogin As Integer, ByVal Release As Integer, ByVal xWidth As String, ByVal xHeight As String, ByVal CanMerge As Boolean, ByVal CellAlign As Integer, ByVal StatusBarID As Integer, ByVal sURL As String, ByVal CssOnClass As String, ByVal CellvAlign As Integer, ByVal ShowTitle As Boolean) As Boolean
			Dim Found As Boolean
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.UpdateStatusItem(IDStatusItem, Title, Tooltip, SortOrder, AppendVars, StatusType, StatusItemID, Selected, Internal, TabID, ElementsID, StatusPortalID, EnableCounts, spCountType, AuthorizedRoles, BackgroundColor, BackgroundImage, CssClass, CssText, IconHeight, IconImage, IconWidth, IsDivider, RequireLogin, Release, xWidth, xHeight, CanMerge, CellAlign, StatusBarID, sURL, CssOnClass, CellvAlign, ShowTitle)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

		''' <summary>
		''' Integer result comes straight from the hub's FlipStatusItemRelease, or 0 when the gate
		''' refuses.
		''' </summary>
		<WebMethod(Description:="Flip status for a StatusItem")> _
		Public Function FlipStatusItemRelease(ByVal IDStatusItem As Integer) As Integer
			Dim Found As Integer
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.FlipStatusItemRelease(IDStatusItem)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

		''' <summary>
		''' Integer result comes from the hub's CopyStatusItem, or 0 when the gate refuses.
		''' </summary>
		<WebMethod(Description:="Copy a StatusItem")> _
		Public Function CopyStatusItem(ByVal IDStatusItem As Integer) As Integer
			Dim Found As Integer
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.CopyStatusItem(IDStatusItem)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

		''' <summary>
		''' ShowAll is forwarded untouched, and any filtering it controls happens in the hub.
		''' Returns Nothing on refusal.
		''' </summary>
		<WebMethod(Description:="Get a collection of StatusItem as a dataset")> _
		Public Function GetStatusItemDS(ByVal StatusBarID As Integer, ByVal ShowAll As Boolean) As DataSet
			Dim Found As DataSet
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.GetStatusItemDS(StatusBarID, ShowAll)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

		''' <summary>
		''' Array form of GetStatusItemDS with the same two arguments. Returns Nothing on refusal.
		''' </summary>
		<WebMethod(Description:="Get a collection of StatusItem as a transport object array")> _
		Public Function GetStatusItemOBJ(ByVal StatusBarID As Integer, ByVal ShowAll As Boolean) As BrivaVan.Transport.StatusItem()
			Dim Found() As BrivaVan.Transport.StatusItem
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.GetStatusItemOBJ(StatusBarID, ShowAll)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

		''' <summary>
		''' Single status item as a DataSet, keyed by IDStatusItem. Returns Nothing on refusal.
		''' </summary>
		<WebMethod(Description:="Get a StatusItem as a dataset")> _
		Public Function GetSingleStatusItemDS(ByVal IDStatusItem As Integer) As DataSet
			Dim Found As DataSet
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.GetSingleStatusItemDS(IDStatusItem)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

		''' <summary>
		''' Single status item as a transport object, keyed by IDStatusItem. Returns Nothing on
		''' refusal.
		''' </summary>
		<WebMethod(Description:="Get a StatusItem as a transport object")> _
		Public Function GetSingleStatusItemOBJ(ByVal IDStatusItem As Integer) As BrivaVan.Transport.StatusItem
			Dim Found As BrivaVan.Transport.StatusItem
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.GetSingleStatusItemOBJ(IDStatusItem)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

		''' <summary>
		''' Returns the Integer the hub gives for the status item's bar. A refusal also yields 0, so
		''' a 0 result cannot be told apart from a hub result of 0.
		''' </summary>
		<WebMethod(Description:="Get Status Bar By Status Item")> _
		Public Function GetStatusBarByStatusItem(ByVal IDStatusItem As Integer) As Integer
			Dim Found As Integer
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.GetStatusBarByStatusItem(IDStatusItem)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

#End Region

#Region "Complete StatusBar"

		''' <summary>
		''' Release is a Boolean here, while it is an Integer in the add and update methods. It is
		''' forwarded as is, together with IDStatusBar, to the hub's GetCompleteStatusBar. Returns
		''' Nothing on refusal.
		''' </summary>
		<WebMethod(Description:="Get Complete Status Bar as a DataSet")> _
		Public Function GetCompleteStatusBar(ByVal IDStatusBar As Integer, ByVal Release As Boolean) As DataSet
			Dim Found As DataSet
			If Authenticater() Then
				Try
					SetConnection()
					Found = objHub.StatusBar.GetCompleteStatusBar(IDStatusBar, Release)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else

			End If
			Return Found
		End Function

#End Region

#End Region

	End Class

End Namespace
