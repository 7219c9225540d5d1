' Exposes toolbar, tool item and tool sub-item maintenance as SOAP web methods, each a thin gate
' in front of the ToolBar member of a Data.Hub. Every web method runs the same steps in order: it
' asks the base class's Authenticater whether to proceed, builds the hub on first use through
' SetConnection, forwards its arguments unchanged and returns the hub's result. When Authenticater
' returns False, the body is skipped and the caller gets the return type's default of False, 0 or
' Nothing, not a fault. Any exception raised while connecting or calling the hub is rethrown as a
' SoapException that carries the original message and the server fault code. The three entity
' regions mirror one another, and their list queries are keyed one level up: toolbars by portal,
' tool items by toolbar and sub-items by tool item.
Namespace BrivaVan.Services

	<System.Web.Services.WebService(Namespace:="http://tempuri.org/Services/ToolBar")> _
	Public Class ToolBar
		Inherits beldaVan.Services.BaseClass

		''' <summary>
		''' Hub shared by every web method on this instance. It stays Nothing until SetConnection
		''' runs, so a new method that reads objHub.ToolBar without calling SetConnection first gets
		''' a NullReferenceException, which the Catch turns into a SOAP fault.
		''' </summary>
		Private objHub As Data.Hub

#Region " Web Services Designer Generated Code "

		''' <summary>
		''' Runs the designer setup so that the components container exists before Dispose can be
		''' reached. No hub or connection is made here; that waits for the first web method call on
		''' the instance.
		''' </summary>
		Public Sub New()
			MyBase.New()

			'This call is required by the Web Services Designer.
			InitializeComponent()
		End Sub

		'CODEGEN: This procedure is required by the Web Services Designer
		'Do not modify it using the code editor.
		<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
			components = New System.ComponentModel.Container
		End Sub

		''' <summary>
		''' Releases the designer container only on an explicit dispose, when disposing is True. On
		''' the finaliser path, managed objects are left for the garbage collector.
		''' </summary>
		Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
			'CODEGEN: This procedure is required by the Web Services Designer
			'Do not modify it using the code editor.
			If disposing Then
				' The guard keeps Dispose from throwing if the container was never assigned, for
				' example when construction failed before InitializeComponent finished.
				If Not (components Is Nothing) Then
					components.Dispose()
				End If
			End If
			' Base cleanup runs on both the explicit and the finaliser path, after the local
			' container has been released.
			MyBase.Dispose(disposing)
		End Sub

#End Region

		'CODEGEN: Required by the Web Services Designer
		Private components As System.ComponentModel.IContainer

		''' <summary>
		''' Builds the hub from the value stored under the connectionString key of the current
		''' request's Context.Items. Context.Items holds Object values, so whatever was stored there
		''' goes to the Hub constructor as it is. This class only reads the key, so it must be
		''' filled earlier in the same request.
		''' </summary>
		Private Sub SetConnection()
			' The Is Nothing test keeps one hub per instance and makes repeated calls cheap. If
			' the Hub constructor throws, the assignment never happens, objHub stays Nothing, and
			' the next call tries again.
			If objHub Is Nothing Then objHub = New Data.Hub(Context.Items("connectionString"))
		End Sub

#Region " Toolbar "

		''' <summary>
		''' Deletes a toolbar by its identifier and returns the hub's Boolean unchanged. A refused
		''' call also returns False, so the client cannot tell a rejected request apart from a
		''' delete that the hub reported as unsuccessful.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Delete a ToolBar")> _
		Public Function DeleteToolBar( _
			ByVal IDToolBar As Integer _
		) As Boolean
			' Authenticater alone decides whether the body runs. There is no Else branch, so a
			' refused call falls through to End Function and returns the default value of the
			' function-name variable, here False.
			If MyBase.Authenticater() Then
				' The Try also covers SetConnection, so a failure while building the hub reaches
				' the client as the same kind of SOAP fault as an error inside the hub call.
				Try
					' Must come before the hub call, because objHub is Nothing until this has run
					' at least once on the instance.
					SetConnection()
					' Assigning to the function name sets the return value without leaving the
					' method. Every web method in this class uses this Visual Basic idiom instead
					' of Return.
					DeleteToolBar = objHub.ToolBar.DeleteToolBar( _
						IDToolBar _
					)
				Catch ex As Exception
					' Only ex.Message and the server fault code go into the SoapException. The
					' original exception is not passed as an inner exception, so its type and
					' stack trace stay on the server. For example, a hub error with message X
					' arrives at the client as a Server fault whose text is X.
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Creates a toolbar from individual scalar fields and returns the hub's Integer, or 0 when
		''' Authenticater refuses. Web method parameter names become the SOAP element names, so
		''' renaming one, including CauseValiation, mHeight or mWidth, changes what clients must
		''' send.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Add a ToolBar")> _
		Public Function AddToolBar( _
			ByVal CreatedByUsersID As Integer, _
			ByVal CreatedDate As Date, _
			ByVal Title As String, _
			ByVal PortalID As Integer, _
			ByVal Release As Integer, _
			ByVal AppendVars As String, _
			ByVal Alignment As Integer, _
			ByVal CauseValiation As Boolean, _
			ByVal DefaultISelectedCssDown As String, _
			ByVal DefaultISelectedCssOver As String, _
			ByVal DefaultGroupCss As String, _
			ByVal DefaultGroupSelectedCss As String, _
			ByVal DefaultItemCss As String, _
			ByVal DefaultItemCssDown As String, _
			ByVal DefaultItemCssOver As String, _
			ByVal DefaultISelectCss As String, _
			ByVal DefaultISelectCssDown As String, _
			ByVal DefaultISelectCssOver As String, _
			ByVal DefaultItemSpacing As Integer, _
			ByVal DefaultTarget As String, _
			ByVal FloatingAlignment As Integer, _
			ByVal FloatingOffsetX As Integer, _
			ByVal FloatingOffsetY As Integer, _
			ByVal mHeight As String, _
			ByVal HideSelectElements As Boolean, _
			ByVal HighlightExpandPath As Boolean, _
			ByVal HighlightSelectedPath As Boolean, _
			ByVal IsContextMenu As Boolean, _
			ByVal IsMovable As Boolean, _
			ByVal MenuData As String, _
			ByVal MenuStyle As Integer, _
			ByVal OffsetX As Integer, _
			ByVal OffsetY As Integer, _
			ByVal ShadowColor As String, _
			ByVal ShadowEnabled As Boolean, _
			ByVal ShadowOffset As Integer, _
			ByVal mWidth As String, _
			ByVal CssClass As String _
		) As Integer
			' A refused call skips everything below and returns 0.
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					' Arguments go by position in the order they are declared. Many neighbours
					' share a type, such as the run of Default...Css strings and the Boolean
					' highlight flags, so a reordering on either side still compiles and silently
					' stores values in the wrong fields.
					AddToolBar = objHub.ToolBar.AddToolBar( _
						CreatedByUsersID, CreatedDate, _
						Title, PortalID, _
						Release, AppendVars, _
						Alignment, CauseValiation, _
						DefaultISelectedCssDown, DefaultISelectedCssOver, _
						DefaultGroupCss, DefaultGroupSelectedCss, _
						DefaultItemCss, DefaultItemCssDown, DefaultItemCssOver, _
						DefaultISelectCss, DefaultISelectCssDown, DefaultISelectCssOver, DefaultItemSpacing, _
						DefaultTarget, _
						FloatingAlignment, FloatingOffsetX, FloatingOffsetY, mHeight, _
						HideSelectElements, HighlightExpandPath, HighlightSelectedPath, IsContextMenu, IsMovable, _
						MenuData, MenuStyle, _
						OffsetX, OffsetY, _
						ShadowColor, ShadowEnabled, ShadowOffset, _
						mWidth, CssClass _
					)
				Catch ex As Exception
					' On a fault, the client receives no Integer at all, unlike the 0 returned for
					' a refused call.
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Takes the whole array ByRef. ASMX sends ByRef parameters back in the SOAP response, so
		''' the client receives the array again along with the Integer, carrying any change the hub
		''' made to its elements.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Save a collection of ToolBars")> _
			Public Function SaveAllToolBar( _
			ByRef objToolBar() As Transport.ToolBar _
		) As Integer
			' When refused, the method returns 0 and the array is echoed back to the client as it
			' arrived.
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					' The array is handed straight to the hub; nothing here tests it for Nothing
					' or zero length, so those cases behave however the hub handles them.
					SaveAllToolBar = objHub.ToolBar.SaveAllToolBar(objToolBar)
				Catch ex As Exception
					' A fault replaces the whole response, so the ByRef array is not sent back
					' when the hub call fails.
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Single-object counterpart of SaveAllToolBar. The transport object is ByRef, so it
		''' travels back to the caller in the response along with the Integer, with any change the
		''' hub made to it.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Save a ToolBar")> _
			Public Function SaveToolBar( _
			ByRef objToolBar As Transport.ToolBar _
		) As Integer
			' Refused calls return 0 and echo the object back unchanged.
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					SaveToolBar = objHub.ToolBar.SaveToolBar(objToolBar)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Takes the same field list as AddToolBar with IDToolBar in front, and returns the hub's
		''' Boolean, or False when refused.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Update a ToolBar")> _
		Public Function UpdateToolBar( _
			ByVal IDToolBar As Integer, _
			ByVal CreatedByUsersID As Integer, _
			ByVal CreatedDate As Date, _
			ByVal Title As String, _
			ByVal PortalID As Integer, _
			ByVal Release As Integer, _
			ByVal AppendVars As String, _
			ByVal Alignment As Integer, _
			ByVal CauseValiation As Boolean, _
			ByVal DefaultISelectedCssDown As String, _
			ByVal DefaultISelectedCssOver As String, _
			ByVal DefaultGroupCss As String, _
			ByVal DefaultGroupSelectedCss As String, _
			ByVal DefaultItemCss As String, _
			ByVal DefaultItemCssDown As String, _
			ByVal DefaultItemCssOver As String, _
			ByVal DefaultISelectCss As String, _
			ByVal DefaultISelectCssDown As String, _
			ByVal DefaultISelectCssOver As String, _
			ByVal DefaultItemSpacing As Integer, _
			ByVal DefaultTarget As String, _
			ByVal FloatingAlignment As Integer, _
			ByVal FloatingOffsetX As Integer, _
			ByVal FloatingOffsetY As Integer, _
			ByVal mHeight As String, _
			ByVal HideSelectElements As Boolean, _
			ByVal HighlightExpandPath As Boolean, _
			ByVal HighlightSelectedPath As Boolean, _
			ByVal IsContextMenu As Boolean, _
			ByVal IsMovable As Boolean, _
			ByVal MenuData As String, _
			ByVal MenuStyle As Integer, _
			ByVal OffsetX As Integer, _
			ByVal OffsetY As Integer, _
			ByVal ShadowColor As String, _
			ByVal ShadowEnabled As Boolean, _
			ByVal ShadowOffset As Integer, _
			ByVal mWidth As String, _
			ByVal CssClass As String _
		) As Boolean
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					' IDToolBar leads, then the fields follow in AddToolBar's order. When a field
					' is added, both lists have to change in step, because each is mapped to the
					' hub purely by position.
					UpdateToolBar = objHub.ToolBar.UpdateToolBar( _
						IDToolBar, CreatedByUsersID, CreatedDate, _
						Title, PortalID, _
						Release, AppendVars, _
						Alignment, CauseValiation, _
						DefaultISelectedCssDown, DefaultISelectedCssOver, _
						DefaultGroupCss, DefaultGroupSelectedCss, _
						DefaultItemCss, DefaultItemCssDown, DefaultItemCssOver, _
						DefaultISelectCss, DefaultISelectCssDown, DefaultISelectCssOver, DefaultItemSpacing, _
						DefaultTarget, _
						FloatingAlignment, FloatingOffsetX, FloatingOffsetY, mHeight, _
						HideSelectElements, HighlightExpandPath, HighlightSelectedPath, IsContextMenu, IsMovable, _
						MenuData, MenuStyle, _
						OffsetX, OffsetY, _
						ShadowColor, ShadowEnabled, ShadowOffset, _
						mWidth, CssClass _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Sends only the identifier. What the Integer result holds is decided by the hub, and a
		''' refused call returns 0.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Flip status for a ToolBar")> _
		Public Function FlipToolBarRelease( _
			ByVal IDToolBar As Integer _
		) As Integer
			' Because of the missing Else, a 0 result can come from either a refused call or the
			' hub itself.
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					FlipToolBarRelease = objHub.ToolBar.FlipToolBarRelease( _
						IDToolBar _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Asks the hub to copy one toolbar by identifier and passes its Integer result straight
		''' back, or 0 when Authenticater refuses.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Copy a ToolBar")> _
		Public Function CopyToolBar( _
			ByVal IDToolBar As Integer _
		) As Integer
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					CopyToolBar = objHub.ToolBar.CopyToolBar( _
						IDToolBar _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Lists toolbars for a portal as the hub's DataSet, which ASMX serialises into the
		''' response with its schema. A refused call returns Nothing instead of an empty DataSet.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Get a collection of ToolBar as a dataset")> _
		Public Function GetToolBarDS( _
			ByVal PortalID As Integer _
		) As System.Data.DataSet
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					GetToolBarDS = objHub.ToolBar.GetToolBarDS( _
						PortalID _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Same portal query as GetToolBarDS but returned as a Transport.ToolBar array. A refused
		''' call yields Nothing rather than a zero-length array, so callers must test for Nothing
		''' before iterating.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Get a collection of ToolBar as a transport object array")> _
		Public Function GetToolBarOBJ( _
			ByVal PortalID As Integer _
		) As Transport.ToolBar()
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					GetToolBarOBJ = objHub.ToolBar.GetToolBarOBJ( _
						PortalID _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Keyed by IDToolBar rather than PortalID, so it asks the hub for one toolbar's data;
		''' Nothing when refused.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Get a ToolBar as a dataset")> _
		Public Function GetSingleToolBarDS( _
			ByVal IDToolBar As Integer _
		) As System.Data.DataSet
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					GetSingleToolBarDS = objHub.ToolBar.GetSingleToolBarDS( _
						IDToolBar _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Object form of GetSingleToolBarDS. The returned Transport.ToolBar is the same type that
		''' SaveToolBar accepts, so a client can fetch one, edit it and send it back.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Get a ToolBar as a transport object")> _
		Public Function GetSingleToolBarOBJ( _
			ByVal IDToolBar As Integer _
		) As Transport.ToolBar
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					GetSingleToolBarOBJ = objHub.ToolBar.GetSingleToolBarOBJ( _
						IDToolBar _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

#End Region

#Region " ToolItem "

		''' <summary>
		''' Deletes one tool item by identifier and returns the hub's Boolean, or False when
		''' refused. Like every method in the class, it calls objHub.ToolBar rather than a separate
		''' item object.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Delete a ToolItem")> _
		Public Function DeleteToolItem( _
			ByVal IDToolItem As Integer _
		) As Boolean
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					DeleteToolItem = objHub.ToolBar.DeleteToolItem( _
						IDToolItem _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Tool items carry group settings (gCss, gHeight, gItemSpacing, gSelectedCss, gWidth) and
		''' GroupID, which sub-items do not take. ToolBarID is the parent key. The result is the
		''' hub's Integer, or 0 when refused.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Add a ToolItem")> _
		Public Function AddToolItem( _
			ByVal ToolBarID As Integer, _
			ByVal iName As String, _
			ByVal Title As String, _
			ByVal iAlt As String, _
			ByVal Sort As Integer, _
			ByVal AppendVars As String, _
			ByVal tabType As Integer, _
			ByVal tabItemID As Integer, _
			ByVal Selected As Integer, _
			ByVal Internal As Boolean, _
			ByVal TabID As Integer, _
			ByVal ElementsID As Integer, _
			ByVal PortalID As Integer, _
			ByVal EnableCounts As Integer, _
			ByVal spCountType As String, _
			ByVal AuthorizedRoles As String, _
			ByVal RequireLogin As Integer, _
			ByVal Release As Integer, _
			ByVal iURL As String, _
			ByVal ShowTitle As Boolean, _
			ByVal ShowImage As Boolean, _
			ByVal gCss As String, _
			ByVal gHeight As String, _
			ByVal gItemSpacing As Integer, _
			ByVal gSelectedCss As String, _
			ByVal gWidth As String, _
			ByVal iCausesValidation As Boolean, _
			ByVal iClientSideOnClick As String, _
			ByVal iCssDown As String, _
			ByVal iCssOver As String, _
			ByVal iHeight As String, _
			ByVal GroupID As String, _
			ByVal iID As String, _
			ByVal iImage As String, _
			ByVal iImageDown As String, _
			ByVal iImageOver As String, _
			ByVal iIsDisabled As Boolean, _
			ByVal iItemType As Integer, _
			ByVal iShortCut As String, _
			ByVal iLIcon As String, _
			ByVal iLIconDown As String, _
			ByVal iLIconOver As String, _
			ByVal iLIconWidth As Integer, _
			ByVal iLIconHeight As Integer, _
			ByVal iRIcon As String, _
			ByVal iRIconDown As String, _
			ByVal iRIconOver As String, _
			ByVal iRIconWidth As Integer, _
			ByVal iRIconHeight As Integer, _
			ByVal NoWrap As Boolean, _
			ByVal iSearchText As String, _
			ByVal iSCssDown As String, _
			ByVal iSCssOver As String, _
			ByVal iSImage As String, _
			ByVal iSImageDown As String, _
			ByVal iSImageOver As String, _
			ByVal iSLIcon As String, _
			ByVal iSLIconDown As String, _
			ByVal iSLIconOver As String, _
			ByVal iSRIcon As String, _
			ByVal iSRIconDown As String, _
			ByVal iSRIconOver As String, _
			ByVal iURLTarget As String, _
			ByVal iCss As String, _
			ByVal iSCss As String, _
			ByVal iTextAlign As Integer, _
			ByVal iWidth As String _
		) As Integer
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					' Passed one per line in declaration order. The long runs of String parameters
					' for icons, images and their Down and Over variants mean a swapped pair
					' compiles and shows up only as wrong display data.
					AddToolItem = objHub.ToolBar.AddToolItem( _
						ToolBarID, _
						iName, _
						Title, _
						iAlt, _
						Sort, _
						AppendVars, _
						tabType, _
						tabItemID, _
						Selected, _
						Internal, _
						TabID, _
						ElementsID, _
						PortalID, _
						EnableCounts, _
						spCountType, _
						AuthorizedRoles, _
						RequireLogin, _
						Release, _
						iURL, _
						ShowTitle, _
						ShowImage, _
						gCss, _
						gHeight, _
						gItemSpacing, _
						gSelectedCss, _
						gWidth, _
						iCausesValidation, _
						iClientSideOnClick, _
						iCssDown, _
						iCssOver, _
						iHeight, _
						GroupID, _
						iID, _
						iImage, _
						iImageDown, _
						iImageOver, _
						iIsDisabled, _
						iItemType, _
						iShortCut, _
						iLIcon, _
						iLIconDown, _
						iLIconOver, _
						iLIconWidth, _
						iLIconHeight, _
						iRIcon, _
						iRIconDown, _
						iRIconOver, _
						iRIconWidth, _
						iRIconHeight, _
						NoWrap, _
						iSearchText, _
						iSCssDown, _
						iSCssOver, _
						iSImage, _
						iSImageDown, _
						iSImageOver, _
						iSLIcon, _
						iSLIconDown, _
						iSLIconOver, _
						iSRIcon, _
						iSRIconDown, _
						iSRIconOver, _
						iURLTarget, _
						iCss, _
						iSCss, _
						iTextAlign, _
						iWidth _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Batch save for tool items. As with SaveAllToolBar, the ByRef array is returned to the
		''' client in the response with any hub changes, and is echoed unchanged when refused.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Save a collection of ToolItems")> _
			Public Function SaveAllToolItem( _
			ByRef objToolItem() As Transport.ToolItem _
		) As Integer
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					' No check for Nothing or an empty array is made before the hub call.
					SaveAllToolItem = objHub.ToolBar.SaveAllToolItem(objToolItem)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Saves one Transport.ToolItem. The ByRef object comes back to the client with the Integer
		''' result.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Save a ToolItem")> _
			Public Function SaveToolItem( _
			ByRef objToolItem As Transport.ToolItem _
		) As Integer
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					SaveToolItem = objHub.ToolBar.SaveToolItem(objToolItem)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' IDToolItem comes first, followed by every AddToolItem field in the same order, ToolBarID
		''' included. Returns the hub's Boolean, or False when refused.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Update a ToolItem")> _
		Public Function UpdateToolItem( _
			ByVal IDToolItem As Integer, _
			ByVal ToolBarID As Integer, _
			ByVal iName As String, _
			ByVal Title As String, _
			ByVal iAlt As String, _
			ByVal Sort As Integer, _
			ByVal AppendVars As String, _
			ByVal tabType As Integer, _
			ByVal tabItemID As Integer, _
			ByVal Selected As Integer, _
			ByVal Internal As Boolean, _
			ByVal TabID As Integer, _
			ByVal ElementsID As Integer, _
			ByVal PortalID As Integer, _
			ByVal EnableCounts As Integer, _
			ByVal spCountType As String, _
			ByVal AuthorizedRoles As String, _
			ByVal RequireLogin As Integer, _
			ByVal Release As Integer, _
			ByVal iURL As String, _
			ByVal ShowTitle As Boolean, _
			ByVal ShowImage As Boolean, _
			ByVal gCss As String, _
			ByVal gHeight As String, _
			ByVal gItemSpacing As Integer, _
			ByVal gSelectedCss As String, _
			ByVal gWidth As String, _
			ByVal iCausesValidation As Boolean, _
			ByVal iClientSideOnClick As String, _
			ByVal iCssDown As String, _
			ByVal iCssOver As String, _
			ByVal iHeight As String, _
			ByVal GroupID As String, _
			ByVal iID As String, _
			ByVal iImage As String, _
			ByVal iImageDown As String, _
			ByVal iImageOver As String, _
			ByVal iIsDisabled As Boolean, _
			ByVal iItemType As Integer, _
			ByVal iShortCut As String, _
			ByVal iLIcon As String, _
			ByVal iLIconDown As String, _
			ByVal iLIconOver As String, _
			ByVal iLIconWidth As Integer, _
			ByVal iLIconHeight As Integer, _
			ByVal iRIcon As String, _
			ByVal iRIconDown As String, _
			ByVal iRIconOver As String, _
			ByVal iRIconWidth As Integer, _
			ByVal iRIconHeight As Integer, _
			ByVal NoWrap As Boolean, _
			ByVal iSearchText As String, _
			ByVal iSCssDown As String, _
			ByVal iSCssOver As String, _
			ByVal iSImage As String, _
			ByVal iSImageDown As String, _
			ByVal iSImageOver As String, _
			ByVal iSLIcon As String, _
			ByVal iSLIconDown As String, _
			ByVal iSLIconOver As String, _
			ByVal iSRIcon As String, _
			ByVal iSRIconDown As String, _
			ByVal iSRIconOver As String, _
			ByVal iURLTarget As String, _
			ByVal iCss As String, _
			ByVal iSCss As String, _
			ByVal iTextAlign As Integer, _
			ByVal iWidth As String _
		) As Boolean
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					' Keep this list aligned with AddToolItem's call plus the leading IDToolItem,
					' since the hub receives everything positionally.
					UpdateToolItem = objHub.ToolBar.UpdateToolItem( _
						IDToolItem, _
						ToolBarID, _
						iName, _
						Title, _
						iAlt, _
						Sort, _
						AppendVars, _
						tabType, _
						tabItemID, _
						Selected, _
						Internal, _
						TabID, _
						ElementsID, _
						PortalID, _
						EnableCounts, _
						spCountType, _
						AuthorizedRoles, _
						RequireLogin, _
						Release, _
						iURL, _
						ShowTitle, _
						ShowImage, _
						gCss, _
						gHeight, _
						gItemSpacing, _
						gSelectedCss, _
						gWidth, _
						iCausesValidation, _
						iClientSideOnClick, _
						iCssDown, _
						iCssOver, _
						iHeight, _
						GroupID, _
						iID, _
						iImage, _
						iImageDown, _
						iImageOver, _
						iIsDisabled, _
						iItemType, _
						iShortCut, _
						iLIcon, _
						iLIconDown, _
						iLIconOver, _
						iLIconWidth, _
						iLIconHeight, _
						iRIcon, _
						iRIconDown, _
						iRIconOver, _
						iRIconWidth, _
						iRIconHeight, _
						NoWrap, _
						iSearchText, _
						iSCssDown, _
						iSCssOver, _
						iSImage, _
						iSImageDown, _
						iSImageOver, _
						iSLIcon, _
						iSLIconDown, _
						iSLIconOver, _
						iSRIcon, _
						iSRIconDown, _
						iSRIconOver, _
						iURLTarget, _
						iCss, _
						iSCss, _
						iTextAlign, _
						iWidth _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Passes only the item identifier and returns the hub's Integer; a refused call returns 0.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Flip status for a ToolItem")> _
		Public Function FlipToolItemRelease( _
			ByVal IDToolItem As Integer _
		) As Integer
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					FlipToolItemRelease = objHub.ToolBar.FlipToolItemRelease( _
						IDToolItem _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Copies one tool item through the hub and returns its Integer, or 0 when refused.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Copy a ToolItem")> _
		Public Function CopyToolItem( _
			ByVal IDToolItem As Integer _
		) As Integer
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					CopyToolItem = objHub.ToolBar.CopyToolItem( _
						IDToolItem _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Item lists are keyed by the parent ToolBarID, one level below the portal-keyed toolbar
		''' lists. Nothing when refused.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Get a collection of ToolItem as a dataset")> _
		Public Function GetToolItemDS( _
			ByVal ToolBarID As Integer _
		) As System.Data.DataSet
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					GetToolItemDS = objHub.ToolBar.GetToolItemDS( _
						ToolBarID _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Array form of GetToolItemDS for the same ToolBarID. A refused call returns Nothing, not
		''' an empty array.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Get a collection of ToolItem as a transport object array")> _
		Public Function GetToolItemOBJ( _
			ByVal ToolBarID As Integer _
		) As Transport.ToolItem()
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					GetToolItemOBJ = objHub.ToolBar.GetToolItemOBJ( _
						ToolBarID _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Single tool item by its own identifier, as a DataSet; Nothing when refused.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Get a ToolItem as a dataset")> _
		Public Function GetSingleToolItemDS( _
			ByVal IDToolItem As Integer _
		) As System.Data.DataSet
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					GetSingleToolItemDS = objHub.ToolBar.GetSingleToolItemDS( _
						IDToolItem _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Single tool item as a transport object, the same type that SaveToolItem and
		''' SaveAllToolItem accept.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Get a ToolItem as a transport object")> _
		Public Function GetSingleToolItemOBJ( _
			ByVal IDToolItem As Integer _
		) As Transport.ToolItem
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					GetSingleToolItemOBJ = objHub.ToolBar.GetSingleToolItemOBJ( _
						IDToolItem _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

#End Region

#Region " ToolSubItem "

		''' <summary>
		''' Deletes one sub-item by identifier and returns the hub's Boolean, or False when refused.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Delete a ToolSubItem")> _
		Public Function DeleteToolSubItem( _
			ByVal IDToolSubItem As Integer _
		) As Boolean
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					DeleteToolSubItem = objHub.ToolBar.DeleteToolSubItem( _
						IDToolSubItem _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Mirrors AddToolItem without the g-prefixed group fields and GroupID, and takes
		''' ToolItemID as the parent key instead of ToolBarID. Code copied between the two methods
		''' must drop or add those arguments, because every later position shifts.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Add a ToolSubItem")> _
		Public Function AddToolSubItem( _
			ByVal ToolItemID As Integer, _
			ByVal iName As String, _
			ByVal Title As String, _
			ByVal iAlt As String, _
			ByVal Sort As Integer, _
			ByVal AppendVars As String, _
			ByVal tabType As Integer, _
			ByVal tabItemID As Integer, _
			ByVal Selected As Integer, _
			ByVal Internal As Boolean, _
			ByVal TabID As Integer, _
			ByVal ElementsID As Integer, _
			ByVal PortalID As Integer, _
			ByVal EnableCounts As Integer, _
			ByVal spCountType As String, _
			ByVal AuthorizedRoles As String, _
			ByVal RequireLogin As Integer, _
			ByVal Release As Integer, _
			ByVal iURL As String, _
			ByVal ShowTitle As Boolean, _
			ByVal ShowImage As Boolean, _
			ByVal iCausesValidation As Boolean, _
			ByVal iClientSideOnClick As String, _
			ByVal iCssDown As String, _
			ByVal iCssOver As String, _
			ByVal iHeight As String, _
			ByVal iID As String, _
			ByVal iImage As String, _
			ByVal iImageDown As String, _
			ByVal iImageOver As String, _
			ByVal iIsDisabled As Boolean, _
			ByVal iItemType As Integer, _
			ByVal iShortCut As String, _
			ByVal iLIcon As String, _
			ByVal iLIconDown As String, _
			ByVal iLIconOver As String, _
			ByVal iLIconWidth As Integer, _
			ByVal iLIconHeight As Integer, _
			ByVal iRIcon As String, _
			ByVal iRIconDown As String, _
			ByVal iRIconOver As String, _
			ByVal iRIconWidth As Integer, _
			ByVal iRIconHeight As Integer, _
			ByVal NoWrap As Boolean, _
			ByVal iSearchText As String, _
			ByVal iSCssDown As String, _
			ByVal iSCssOver As String, _
			ByVal iSImage As String, _
			ByVal iSImageDown As String, _
			ByVal iSImageOver As String, _
			ByVal iSLIcon As String, _
			ByVal iSLIconDown As String, _
			ByVal iSLIconOver As String, _
			ByVal iSRIcon As String, _
			ByVal iSRIconDown As String, _
			ByVal iSRIconOver As String, _
			ByVal iURLTarget As String, _
			ByVal iCss As String, _
			ByVal iSCss As String, _
			ByVal iTextAlign As Integer, _
			ByVal iWidth As String _
		) As Integer
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					' Argument order matches the declaration above. From iCausesValidation on, it
					' is offset from AddToolItem's call by the six missing group arguments.
					AddToolSubItem = objHub.ToolBar.AddToolSubItem( _
						ToolItemID, _
						iName, _
						Title, _
						iAlt, _
						Sort, _
						AppendVars, _
						tabType, _
						tabItemID, _
						Selected, _
						Internal, _
						TabID, _
						ElementsID, _
						PortalID, _
						EnableCounts, _
						spCountType, _
						AuthorizedRoles, _
						RequireLogin, _
						Release, _
						iURL, _
						ShowTitle, _
						ShowImage, _
						iCausesValidation, _
						iClientSideOnClick, _
						iCssDown, _
						iCssOver, _
						iHeight, _
						iID, _
						iImage, _
						iImageDown, _
						iImageOver, _
						iIsDisabled, _
						iItemType, _
						iShortCut, _
						iLIcon, _
						iLIconDown, _
						iLIconOver, _
						iLIconWidth, _
						iLIconHeight, _
						iRIcon, _
						iRIconDown, _
						iRIconOver, _
						iRIconWidth, _
						iRIconHeight, _
						NoWrap, _
						iSearchText, _
						iSCssDown, _
						iSCssOver, _
						iSImage, _
						iSImageDown, _
						iSImageOver, _
						iSLIcon, _
						iSLIconDown, _
						iSLIconOver, _
						iSRIcon, _
						iSRIconDown, _
						iSRIconOver, _
						iURLTarget, _
						iCss, _
						iSCss, _
						iTextAlign, _
						iWidth _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Batch save for sub-items, with the same ByRef round trip of the array and 0 returned
		''' when refused.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Save a collection of ToolSubItems")> _
			Public Function SaveAllToolSubItem( _
			ByRef objToolSubItem() As Transport.ToolSubItem _
		) As Integer
			' A refused call returns 0 and sends the array back unchanged.
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					SaveAllToolSubItem = objHub.ToolBar.SaveAllToolSubItem(objToolSubItem)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Saves one Transport.ToolSubItem. The ByRef object returns to the client together with
		''' the hub's Integer.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Save a ToolSubItem")> _
			Public Function SaveToolSubItem( _
			ByRef objToolSubItem As Transport.ToolSubItem _
		) As Integer
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					SaveToolSubItem = objHub.ToolBar.SaveToolSubItem(objToolSubItem)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' IDToolSubItem first, then AddToolSubItem's fields in the same order. The result is the
		''' hub's Boolean, or False when refused.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Update a ToolSubItem")> _
		Public Function UpdateToolSubItem( _
			ByVal IDToolSubItem As Integer, _
			ByVal ToolItemID As Integer, _
			ByVal iName As String, _
			ByVal Title As String, _
			ByVal iAlt As String, _
			ByVal Sort As Integer, _
			ByVal AppendVars As String, _
			ByVal tabType As Integer, _
			ByVal tabItemID As Integer, _
			ByVal Selected As Integer, _
			ByVal Internal As Boolean, _
			ByVal TabID As Integer, _
			ByVal ElementsID As Integer, _
			ByVal PortalID As Integer, _
			ByVal EnableCounts As Integer, _
			ByVal spCountType As String, _
			ByVal AuthorizedRoles As String, _
			ByVal RequireLogin As Integer, _
			ByVal Release As Integer, _
			ByVal iURL As String, _
			ByVal ShowTitle As Boolean, _
			ByVal ShowImage As Boolean, _
			ByVal iCausesValidation As Boolean, _
			ByVal iClientSideOnClick As String, _
			ByVal iCssDown As String, _
			ByVal iCssOver As String, _
			ByVal iHeight As String, _
			ByVal iID As String, _
			ByVal iImage As String, _
			ByVal iImageDown As String, _
			ByVal iImageOver As String, _
			ByVal iIsDisabled As Boolean, _
			ByVal iItemType As Integer, _
			ByVal iShortCut As String, _
			ByVal iLIcon As String, _
			ByVal iLIconDown As String, _
			ByVal iLIconOver As String, _
			ByVal iLIconWidth As Integer, _
			ByVal iLIconHeight As Integer, _
			ByVal iRIcon As String, _
			ByVal iRIconDown As String, _
			ByVal iRIconOver As String, _
			ByVal iRIconWidth As Integer, _
			ByVal iRIconHeight As Integer, _
			ByVal NoWrap As Boolean, _
			ByVal iSearchText As String, _
			ByVal iSCssDown As String, _
			ByVal iSCssOver As String, _
			ByVal iSImage As String, _
			ByVal iSImageDown As String, _
			ByVal iSImageOver As String, _
			ByVal iSLIcon As String, _
			ByVal iSLIconDown As String, _
			ByVal iSLIconOver As String, _
			ByVal iSRIcon As String, _
			ByVal iSRIconDown As String, _
			ByVal iSRIconOver As String, _
			ByVal iURLTarget As String, _
			ByVal iCss As String, _
			ByVal iSCss As String, _
			ByVal iTextAlign As Integer, _
			ByVal iWidth As String _
		) As Boolean
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					' Positional, like the other update calls: keep this list matched to
					' AddToolSubItem's plus the leading identifier.
					UpdateToolSubItem = objHub.ToolBar.UpdateToolSubItem( _
						IDToolSubItem, _
						ToolItemID, _
						iName, _
						Title, _
						iAlt, _
						Sort, _
						AppendVars, _
						tabType, _
						tabItemID, _
						Selected, _
						Internal, _
						TabID, _
						ElementsID, _
						PortalID, _
						EnableCounts, _
						spCountType, _
						AuthorizedRoles, _
						RequireLogin, _
						Release, _
						iURL, _
						ShowTitle, _
						ShowImage, _
						iCausesValidation, _
						iClientSideOnClick, _
						iCssDown, _
						iCssOver, _
						iHeight, _
						iID, _
						iImage, _
						iImageDown, _
						iImageOver, _
						iIsDisabled, _
						iItemType, _
						iShortCut, _
						iLIcon, _
						iLIconDown, _
						iLIconOver, _
						iLIconWidth, _
						iLIconHeight, _
						iRIcon, _
						iRIconDown, _
						iRIconOver, _
						iRIconWidth, _
						iRIconHeight, _
						NoWrap, _
						iSearchText, _
						iSCssDown, _
						iSCssOver, _
						iSImage, _
						iSImageDown, _
						iSImageOver, _
						iSLIcon, _
						iSLIconDown, _
						iSLIconOver, _
						iSRIcon, _
						iSRIconDown, _
						iSRIconOver, _
						iURLTarget, _
						iCss, _
						iSCss, _
						iTextAlign, _
						iWidth _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Passes the sub-item identifier to the hub and returns its Integer, or 0 when refused.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Flip status for a ToolSubItem")> _
		Public Function FlipToolSubItemRelease( _
			ByVal IDToolSubItem As Integer _
		) As Integer
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					FlipToolSubItemRelease = objHub.ToolBar.FlipToolSubItemRelease( _
						IDToolSubItem _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Copies one sub-item through the hub and returns its Integer, or 0 when refused.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Copy a ToolSubItem")> _
		Public Function CopyToolSubItem( _
			ByVal IDToolSubItem As Integer _
		) As Integer
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					CopyToolSubItem = objHub.ToolBar.CopyToolSubItem( _
						IDToolSubItem _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Sub-item lists are keyed by the parent ToolItemID, the lowest level of the toolbar, item
		''' and sub-item chain. Nothing when refused.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Get a collection of ToolSubItem as a dataset")> _
		Public Function GetToolSubItemDS( _
			ByVal ToolItemID As Integer _
		) As System.Data.DataSet
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					GetToolSubItemDS = objHub.ToolBar.GetToolSubItemDS( _
						ToolItemID _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Array form of GetToolSubItemDS for the same ToolItemID. Test for Nothing, because a
		''' refused call yields no array.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Get a collection of ToolSubItem as a transport object array")> _
		Public Function GetToolSubItemOBJ( _
			ByVal ToolItemID As Integer _
		) As Transport.ToolSubItem()
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					GetToolSubItemOBJ = objHub.ToolBar.GetToolSubItemOBJ( _
						ToolItemID _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' One sub-item by its own identifier, as a DataSet; Nothing when refused.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Get a ToolSubItem as a dataset")> _
		Public Function GetSingleToolSubItemDS( _
			ByVal IDToolSubItem As Integer _
		) As System.Data.DataSet
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					GetSingleToolSubItemDS = objHub.ToolBar.GetSingleToolSubItemDS( _
						IDToolSubItem _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' One sub-item as the transport object that SaveToolSubItem accepts, allowing a fetch,
		''' edit and save round trip.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Get a ToolSubItem as a transport object")> _
		Public Function GetSingleToolSubItemOBJ( _
			ByVal IDToolSubItem As Integer _
		) As Transport.ToolSubItem
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					GetSingleToolSubItemOBJ = objHub.ToolBar.GetSingleToolSubItemOBJ( _
						IDToolSubItem _
					)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

#End Region

#Region " Specialist "

		''' <summary>
		''' A separate hub query from GetSingleToolBarDS even though both take a toolbar identifier.
		''' The DataSet is whatever the hub's GetToolBarDetailsDS builds, and Nothing is returned
		''' when refused.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Get ToolBar Bar Details as a DataSet")> _
		Public Function GetToolBarDetailsDS(ByVal IDToolbar As Integer) As System.Data.DataSet
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					' The identifier is passed as received; no range or existence check happens at
					' this layer.
					GetToolBarDetailsDS = objHub.ToolBar.GetToolBarDetailsDS(IDToolbar)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

		''' <summary>
		''' Goes up the hierarchy: given a tool item identifier, it returns the hub's Integer for
		''' the owning toolbar, as the method name states. A refused call returns 0.
		''' </summary>
		<System.Web.Services.WebMethod(Description:="Get ToolBar Bar By ToolItem")> _
			Public Function GetToolBarByToolItem(ByVal ToolItemID As Integer) As Integer
			If MyBase.Authenticater() Then
				Try
					SetConnection()
					' Same gate, lazy hub and fault translation as every other method, so a new
					' specialist method only needs this pattern plus the matching hub call.
					GetToolBarByToolItem = objHub.ToolBar.GetToolBarByToolItem(ToolItemID)
				Catch ex As Exception
					Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
				End Try
			End If
		End Function

#End Region

	End Class

End Namespace
