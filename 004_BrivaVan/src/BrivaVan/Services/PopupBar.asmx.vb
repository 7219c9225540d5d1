' Exposes popup bar records and popup state records as SOAP web methods, each a thin pass-through
' to the matching method on objHub.PopupBar. Every web method follows the same order: call
' Authenticater() from the base class, lazily build the Hub with SetConnection, forward the
' arguments unchanged, and return the hub's result as is. Any exception raised inside the Try is
' rethrown as a SoapException with a server fault code. When authentication fails, the empty Else
' branch lets the function end without a Return. The caller then receives the return type's
' default value (False, 0 or Nothing) rather than a fault.
Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports BrivaVan
Imports BrivaVan.Data
Imports BrivaVan.Transport
Imports beldaVan
Imports beldaVan.Core

Namespace BrivaVan.Services
	''' <summary>
	''' The namespace in this attribute qualifies the SOAP messages and WSDL types of the service,
	''' so changing it breaks client proxies generated against the current description.
	''' </summary>
	<System.Web.Services.WebService(Namespace:="http://tempuri.org/Services/PopupBar")> _
	Public Class PopupBar
		Inherits beldaVan.Services.BaseClass

		''' <summary>
		''' Hub shared by every web method of this instance. It stays Nothing until SetConnection
		''' runs, so each method calls SetConnection before touching it.
		''' </summary>
		Private objHub As Hub

		''' <summary>
		''' Builds the Hub at most once per service object and reuses it for later calls on the same
		''' object. The connection string is read from the current request's Context.Items under
		''' "connectionString". If that item is missing, CType yields Nothing and Nothing is what
		''' the Hub constructor receives.
		''' </summary>
		Private Sub SetConnection()
			If objHub Is Nothing Then objHub = New Hub(CType(Context.Items("connectionString"), String))
		End Sub

		<System.Web.Services.WebMethodAttribute(Description:="Delete a PopupBar")> _
		Public Function DeletePopupBar(ByVal IDPopupBar As Int32) As Boolean
			' Authentication runs before SetConnection, so a rejected caller never causes a Hub to
			' be built. On rejection this function returns False.
			If Authenticater() = True Then
				Try
					SetConnection()
					Return objHub.PopupBar.DeletePopupBar(IDPopupBar)
				Catch ex As Exception
					' Only ex.Message travels in the fault, so the original exception type and
					' stack trace stay on the server. The same wrapping is repeated in every
					' method below.
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Takes each popup bar column as a separate argument and returns the hub's Int32
		''' unchanged. Arguments are forwarded by position, and many neighbouring parameters are
		''' Int32, so the order here must match the hub's AddPopupBar exactly. A swapped pair would
		''' still compile and silently store values in the wrong columns.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(Description:="Add a PopupBar")> _
		Public Function AddPopupBar(ByVal CreatedByUsersID As Int32, ByVal CreatedDate As DateTime, ByVal iName As String, ByVal Title As String, ByVal PortalID As Int32, ByVal IsDocking As Int32, ByVal IsDragable As Int32, ByVal PopupAction As Int32, ByVal ShowTitle As Int32, ByVal pWidth As Int32, ByVal pHeight As Int32, ByVal pOffsetX As Int32, ByVal pOffsetY As Int32, ByVal DelayedShow As Int32, ByVal DelayedHide As Int32, ByVal popupStyle As Int32, ByVal popupCss As String, ByVal popSeed As Int32, ByVal popRepeat As Int32, ByVal popType As Int32, ByVal popItemID As Int32, ByVal popInternal As Boolean, ByVal popTabID As Int32, ByVal popElementsID As Int32, ByVal popPortalID As Int32, ByVal popURL As String, ByVal AppendVars As String, ByVal Message As String, ByVal WindowMessage As String, ByVal WindowScroll As Int32, ByVal WindowSizeX As Int32, ByVal WindowSizeY As Int32, ByVal AuthorizedRoles As String, ByVal Release As Int32, ByVal urlTarget As String) As Int32
			' A rejected caller gets 0 here, because the function ends without a Return.
			If Authenticater() = True Then
				Try
					SetConnection()
					Return objHub.PopupBar.AddPopupBar(CreatedByUsersID, CreatedDate, iName, Title, PortalID, IsDocking, IsDragable, PopupAction, ShowTitle, pWidth, pHeight, pOffsetX, pOffsetY, DelayedShow, DelayedHide, popupStyle, popupCss, popSeed, popRepeat, popType, popItemID, popInternal, popTabID, popElementsID, popPortalID, popURL, AppendVars, Message, WindowMessage, WindowScroll, WindowSizeX, WindowSizeY, AuthorizedRoles, Release, urlTarget)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Because the array is ByRef, ASMX treats it as an in/out parameter. The array as it
		''' stands after the hub call is serialized back to the client together with the Int32
		''' result.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(Description:="Save a collection of PopupBars")> _
		Public Function SaveAllPopupBar(ByRef objPopupBar() As BrivaVan.Transport.PopupBar) As Int32
			If Authenticater() = True Then
				Try
					SetConnection()
					Return objHub.PopupBar.SaveAllPopupBar(objPopupBar)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' ByRef again makes the transport object in/out. Any change the hub makes to it during the
		''' save is returned to the client alongside the Int32.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(Description:="Save a PopupBar")> _
		Public Function SavePopupBar(ByRef objPopupBar As BrivaVan.Transport.PopupBar) As Int32
			If Authenticater() = True Then
				Try
					SetConnection()
					Return objHub.PopupBar.SavePopupBar(objPopupBar)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Same argument list as AddPopupBar with IDPopupBar in front to select the row, and a
		''' Boolean result instead of an Int32. Keep both lists in step when a column is added,
		''' along with the hub's matching signature.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(Description:="Update a PopupBar")> _
		Public Function UpdatePopupBar(ByVal IDPopupBar As Int32, ByVal CreatedByUsersID As Int32, ByVal CreatedDate As DateTime, ByVal iName As String, ByVal Title As String, ByVal PortalID As Int32, ByVal IsDocking As Int32, ByVal IsDragable As Int32, ByVal PopupAction As Int32, ByVal ShowTitle As Int32, ByVal pWidth As Int32, ByVal pHeight As Int32, ByVal pOffsetX As Int32, ByVal pOffsetY As Int32, ByVal DelayedShow As Int32, ByVal DelayedHide As Int32, ByVal popupStyle As Int32, ByVal popupCss As String, ByVal popSeed As Int32, ByVal popRepeat As Int32, ByVal popType As Int32, ByVal popItemID As Int32, ByVal popInternal As Boolean, ByVal popTabID As Int32, ByVal popElementsID As Int32, ByVal popPortalID As Int32, ByVal popURL As String, ByVal AppendVars As String, ByVal Message As String, ByVal WindowMessage As String, ByVal WindowScroll As Int32, ByVal WindowSizeX As Int32, ByVal WindowSizeY As Int32, ByVal AuthorizedRoles As String, ByVal Release As Int32, ByVal urlTarget As String) As Boolean
			If Authenticater() = True Then
				Try
					SetConnection()
					Return objHub.PopupBar.UpdatePopupBar(IDPopupBar, CreatedByUsersID, CreatedDate, iName, Title, PortalID, IsDocking, IsDragable, PopupAction, ShowTitle, pWidth, pHeight, pOffsetX, pOffsetY, DelayedShow, DelayedHide, popupStyle, popupCss, popSeed, popRepeat, popType, popItemID, popInternal, popTabID, popElementsID, popPortalID, popURL, AppendVars, Message, WindowMessage, WindowScroll, WindowSizeX, WindowSizeY, AuthorizedRoles, Release, urlTarget)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' The Int32 is whatever the hub returns. Nothing about the changed status is computed or
		''' checked in this class.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(Description:="Flip status for a PopupBar")> _
		Public Function FlipPopupBarRelease(ByVal IDPopupBar As Int32) As Int32
			If Authenticater() = True Then
				Try
					SetConnection()
					Return objHub.PopupBar.FlipPopupBarRelease(IDPopupBar)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' The hub's Int32 is passed through unchanged; this method adds nothing but the
		''' authentication check and fault wrapping.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(Description:="Copy a PopupBar")> _
		Public Function CopyPopupBar(ByVal IDPopupBar As Int32) As Int32
			If Authenticater() = True Then
				Try
					SetConnection()
					Return objHub.PopupBar.CopyPopupBar(IDPopupBar)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		<System.Web.Services.WebMethodAttribute(Description:="Get a collection of PopupBar as a dataset")> _
		Public Function GetPopupBarDS() As DataSet
			If Authenticater() = True Then
				Try
					SetConnection()
					' The hub's single argument is fixed at -1, so callers of this web method
					' cannot choose it. GetPopupBarOBJ below passes the same value.
					Return objHub.PopupBar.GetPopupBarDS(-1)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		<System.Web.Services.WebMethodAttribute(Description:="Get a collection of PopupBar as a transport object array")> _
		Public Function GetPopupBarOBJ() As BrivaVan.Transport.PopupBar()
			If Authenticater() = True Then
				Try
					SetConnection()
					' Transport-array form of the call above, with the same fixed -1 argument.
					Return objHub.PopupBar.GetPopupBarOBJ(-1)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' The id is forwarded without any range or existence check; what happens for an unknown id
		''' is decided entirely by the hub.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(Description:="Get a PopupBar as a dataset")> _
		Public Function GetSinglePopupBarDS(ByVal IDPopupBar As Int32) As DataSet
			If Authenticater() = True Then
				Try
					SetConnection()
					Return objHub.PopupBar.GetSinglePopupBarDS(IDPopupBar)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' A rejected caller receives Nothing, so clients must handle a null object as well as a
		''' SOAP fault.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(Description:="Get a PopupBar as a transport object")> _
		Public Function GetSinglePopupBarOBJ(ByVal IDPopupBar As Int32) As BrivaVan.Transport.PopupBar
			If Authenticater() = True Then
				Try
					SetConnection()
					Return objHub.PopupBar.GetSinglePopupBarOBJ(IDPopupBar)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' The PopupState methods mirror the PopupBar ones, but they still route through
		''' objHub.PopupBar rather than a separate accessor. Renaming or splitting that accessor
		''' affects both groups.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(Description:="Delete a PopupState")> _
		Public Function DeletePopupState(ByVal IDPopupState As Int32) As Boolean
			If Authenticater() = True Then
				Try
					SetConnection()
					Return objHub.PopupBar.DeletePopupState(IDPopupState)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Links a PopupBarID with user and customer ids and a Release value, all passed through
		''' unvalidated. The hub's Int32 result is returned as is, or 0 when authentication fails.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(Description:="Add a PopupState")> _
		Public Function AddPopupState(ByVal PopupBarID As Int32, ByVal UsersID As Int32, ByVal CustomersID As Int32, ByVal Release As Int32) As Int32
			If Authenticater() = True Then
				Try
					SetConnection()
					Return objHub.PopupBar.AddPopupState(PopupBarID, UsersID, CustomersID, Release)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' ByRef array of PopupState, serialized back to the client after the hub call, just as in
		''' SaveAllPopupBar.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(Description:="Save a collection of PopupStates")> _
		Public Function SaveAllPopupState(ByRef objPopupState() As PopupState) As Int32
			If Authenticater() = True Then
				Try
					SetConnection()
					Return objHub.PopupBar.SaveAllPopupState(objPopupState)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' ByRef single PopupState, returned to the client after the hub call together with the
		''' Int32 result.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(Description:="Save a PopupState")> _
		Public Function SavePopupState(ByRef objPopupState As PopupState) As Int32
			If Authenticater() = True Then
				Try
					SetConnection()
					Return objHub.PopupBar.SavePopupState(objPopupState)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Argument order mirrors AddPopupState with IDPopupState in front. All five Int32
		''' parameters share one type, so only their position tells them apart.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(Description:="Update a PopupState")> _
		Public Function UpdatePopupState(ByVal IDPopupState As Int32, ByVal PopupBarID As Int32, ByVal UsersID As Int32, ByVal CustomersID As Int32, ByVal Release As Int32) As Boolean
			If Authenticater() = True Then
				Try
					SetConnection()
					Return objHub.PopupBar.UpdatePopupState(IDPopupState, PopupBarID, UsersID, CustomersID, Release)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' The hub's Int32 is returned unchanged, exactly as in FlipPopupBarRelease.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(Description:="Flip status for a PopupState")> _
		Public Function FlipPopupStateRelease(ByVal IDPopupState As Int32) As Int32
			If Authenticater() = True Then
				Try
					SetConnection()
					Return objHub.PopupBar.FlipPopupStateRelease(IDPopupState)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		<System.Web.Services.WebMethodAttribute(Description:="Copy a PopupState")> _
		Public Function CopyPopupState(ByVal IDPopupState As Int32) As Int32
			If Authenticater() = True Then
				Try
					SetConnection()
					Return objHub.PopupBar.CopyPopupState(IDPopupState)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Unlike GetPopupBarDS, no argument is passed to the hub here.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(Description:="Get a collection of PopupState as a dataset")> _
		Public Function GetPopupStateDS() As DataSet
			If Authenticater() = True Then
				Try
					SetConnection()
					Return objHub.PopupBar.GetPopupStateDS()
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' A rejected caller receives Nothing instead of an array, not an empty array.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(Description:="Get a collection of PopupState as a transport object array")> _
		Public Function GetPopupStateOBJ() As PopupState()
			If Authenticater() = True Then
				Try
					SetConnection()
					Return objHub.PopupBar.GetPopupStateOBJ()
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' The id goes to the hub unchecked, as with the single PopupBar lookups.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(Description:="Get a PopupState as a dataset")> _
		Public Function GetSinglePopupStateDS(ByVal IDPopupState As Int32) As DataSet
			If Authenticater() = True Then
				Try
					SetConnection()
					Return objHub.PopupBar.GetSinglePopupStateDS(IDPopupState)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

		''' <summary>
		''' Transport-object form of GetSinglePopupStateDS; it returns Nothing on failed
		''' authentication.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(Description:="Get a PopupState as a transport object")> _
		Public Function GetSinglePopupStateOBJ(ByVal IDPopupState As Int32) As PopupState
			If Authenticater() = True Then
				Try
					SetConnection()
					Return objHub.PopupBar.GetSinglePopupStateOBJ(IDPopupState)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If
		End Function

#Region " Web Services Designer Generated Code "

		''' <summary>
		''' Runs the base class constructor before the designer initialisation. objHub is left unset
		''' here and is only built on the first web method call.
		''' </summary>
		Public Sub New()
			MyBase.New()

			'This call is required by the Web Services Designer.
			InitializeComponent()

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
		''' Releases the designer container only when disposing is True, meaning it was called from
		''' Dispose rather than a finalizer. The base class always gets its own Dispose call
		''' afterwards.
		''' </summary>
		Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
			'CODEGEN: This procedure is required by the Web Services Designer
			'Do not modify it using the code editor.
			If disposing Then
				' components can be Nothing if InitializeComponent never ran, so the guard avoids
				' a null reference during disposal.
				If Not (components Is Nothing) Then
					components.Dispose()
				End If
			End If
			' Called on both the disposing and the finalizer path, so the base class cleanup is
			' never skipped.
			MyBase.Dispose(disposing)
		End Sub

#End Region

	End Class
End Namespace
