' Exposes create, read, update, delete, copy and release-flip operations for four record kinds
' (ScriptBlocks, ScriptEvents, Scripts and ScriptLinks) as ASMX SOAP web methods. Every web method
' follows the same sequence: it calls the inherited Authenticater, then SetConnection to create
' the shared objHub on first use, then passes its arguments unchanged to the method of the same
' name on objHub.Script and returns that result as is. Any exception raised while building the hub
' or during the data call is rethrown as a SOAP server fault that carries only the original
' message. When Authenticater returns False nothing else runs and the method reaches End Function
' without a Return, so the caller receives the return type's default value.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports BrivaVan

Namespace BrivaVan.Services
	''' <summary>
	''' The namespace here becomes the XML namespace of the generated WSDL and of every SOAP
	''' message, so changing it changes the contract that existing client proxies are bound to.
	''' </summary>
	<WebService(Namespace:="http://tempuri.org/services/Scripts")> _
	Public Class Scripts
		Inherits beldaVan.Services.BaseClass

		''' <summary>
		''' Shared by every web method of this instance; it stays Nothing until a method that has
		''' passed Authenticater calls SetConnection, so no code may use it before that call.
		''' </summary>
		Dim objHub As Data.Hub
#Region " Constructors "

		''' <summary>
		''' Only the designer container is built here; objHub is not created, so constructing the
		''' service neither reads the connection string nor touches the data layer.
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
		<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
			components = New System.ComponentModel.Container
		End Sub

		'Required by the Web Services Designer
		Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
			'CODEGEN: This procedure is required by the Web Services Designer
			'Do not modify it using the code editor.
			If disposing Then
				' The designer container is released only on an explicit dispose (disposing True),
				' not when finalization runs.
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
			' Runs in both cases so the base class can release its own resources.
			MyBase.Dispose(disposing)
		End Sub

#End Region

		''' <summary>
		''' Lazily creates objHub from the current request's Context.Items entry under the key
		''' "connectionString". For example, the first call on an instance finds objHub Nothing and
		''' builds the hub, and a second call finds it set and skips, so a connection string that
		''' changes later is not picked up by that instance. Callers invoke it inside their Try, so
		''' a failure here reaches the client as a SOAP fault.
		''' </summary>
		Private Sub SetConnection()
			If objHub Is Nothing Then
				' Context.Items holds Object values, hence the CStr; nothing in this class writes
				' that entry, so it must be set before a web method runs.
				objHub = New Data.Hub(CStr(Context.Items("connectionString")))
			End If
		End Sub

		<WebMethod(Description:="Delete a ScriptBlocks")> _
		Public Function DeleteScriptBlocks(ByVal IDScriptBlocks As Integer) As Boolean

			' Authenticater runs outside the Try, so an exception it throws is not turned into a
			' SOAP fault by the Catch below.
			If Authenticater() Then
				Try
					SetConnection()
					' On the unauthenticated path this Return is skipped and the Boolean result is
					' the default False.
					Return objHub.Script.DeleteScriptBlocks(IDScriptBlocks)
				Catch ex As Exception
					' Only ex.Message is carried; the exception type, inner exception and stack
					' trace stay on the server, and ServerFaultCode marks the fault as a
					' server-side failure rather than a malformed request.
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Arguments are forwarded by position, so their order must match
		''' objHub.Script.AddScriptBlocks; ScriptsID, ScriptType and Release are all Integer, so
		''' swapping two of them would still compile and store wrong values.
		''' </summary>
		<WebMethod(Description:="Add a ScriptBlocks")> _
		Public Function AddScriptBlocks(ByVal ScriptsID As Integer, ByVal Title As String, ByVal ScriptType As Integer, ByVal ScriptBody As String, ByVal Release As Integer) As Integer

			If Authenticater() Then
				Try
					SetConnection()
					' The Integer from the data layer is returned untouched; an unauthenticated
					' call gets 0.
					Return objHub.Script.AddScriptBlocks(ScriptsID, Title, ScriptType, ScriptBody, Release)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' ASMX treats the ByRef array as an in/out parameter, so anything the data layer writes
		''' into the array or its elements is serialized back to the client in the response.
		''' </summary>
		<WebMethod(Description:="Save a collection of ScriptBlockss")> _
		Public Function SaveAllScriptBlocks(ByRef objScriptBlocks() As Transport.ScriptBlocks) As Integer

			If Authenticater() Then
				Try
					SetConnection()
					' The array reference itself is passed on, so the data layer works on the same
					' instance that is sent back.
					Return objHub.Script.SaveAllScriptBlocks(objScriptBlocks)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' The ByRef object is likewise sent back in the response, including a replacement object
		''' if the data layer assigns a new one to the parameter.
		''' </summary>
		<WebMethod(Description:="Save a ScriptBlocks")> _
		Public Function SaveScriptBlocks(ByRef objScriptBlocks As Transport.ScriptBlocks) As Integer

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.SaveScriptBlocks(objScriptBlocks)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Same field order as AddScriptBlocks with IDScriptBlocks placed first to select the row,
		''' so both signatures need to change together.
		''' </summary>
		<WebMethod(Description:="Update a ScriptBlocks")> _
		Public Function UpdateScriptBlocks(ByVal IDScriptBlocks As Integer, ByVal ScriptsID As Integer, ByVal Title As String, ByVal ScriptType As Integer, ByVal ScriptBody As String, ByVal Release As Integer) As Boolean

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.UpdateScriptBlocks(IDScriptBlocks, ScriptsID, Title, ScriptType, ScriptBody, Release)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Only the ID is sent; the Integer result is whatever the data layer returns, and nothing
		''' here interprets it.
		''' </summary>
		<WebMethod(Description:="Flip status for a ScriptBlocks")> _
		Public Function FlipScriptBlocksRelease(ByVal IDScriptBlocks As Integer) As Integer

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.FlipScriptBlocksRelease(IDScriptBlocks)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' The Integer from CopyScriptBlocks is passed through without checks; an unauthenticated
		''' caller receives 0.
		''' </summary>
		<WebMethod(Description:="Copy a ScriptBlocks")> _
		Public Function CopyScriptBlocks(ByVal IDScriptBlocks As Integer) As Integer

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.CopyScriptBlocks(IDScriptBlocks)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' ScriptBlocks are listed by their parent ScriptsID, whereas ScriptEvents and Scripts are
		''' listed by PortalID.
		''' </summary>
		<WebMethod(Description:="Get a collection of ScriptBlocks as a dataset")> _
		Public Function GetScriptBlocksDS(ByVal ScriptsID As Integer) As System.Data.DataSet

			If Authenticater() Then
				Try
					SetConnection()
					' The DataSet is serialized into the SOAP response; an unauthenticated call
					' returns Nothing instead.
					Return objHub.Script.GetScriptBlocksDS(ScriptsID)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Runs the same lookup as GetScriptBlocksDS but returns typed Transport objects, so a
		''' change to the filter argument should be made to both.
		''' </summary>
		<WebMethod(Description:="Get a collection of ScriptBlocks as a transport object array")> _
		Public Function GetScriptBlocksOBJ(ByVal ScriptsID As Integer) As Transport.ScriptBlocks()

			If Authenticater() Then
				Try
					SetConnection()
					' An unauthenticated call gets Nothing rather than an empty array, so clients
					' need a null check.
					Return objHub.Script.GetScriptBlocksOBJ(ScriptsID)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Fetches one record by its own ID, in contrast to the list methods that take a parent or
		''' portal key.
		''' </summary>
		<WebMethod(Description:="Get a ScriptBlocks as a dataset")> _
		Public Function GetSingleScriptBlocksDS(ByVal IDScriptBlocks As Integer) As System.Data.DataSet

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.GetSingleScriptBlocksDS(IDScriptBlocks)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Typed counterpart of GetSingleScriptBlocksDS; a failed Authenticater check yields
		''' Nothing.
		''' </summary>
		<WebMethod(Description:="Get a ScriptBlocks as a transport object")> _
		Public Function GetSingleScriptBlocksOBJ(ByVal IDScriptBlocks As Integer) As Transport.ScriptBlocks

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.GetSingleScriptBlocksOBJ(IDScriptBlocks)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Same authenticate, connect and forward flow as DeleteScriptBlocks; a False from
		''' Authenticater gives False.
		''' </summary>
		<WebMethod(Description:="Delete a ScriptEvents")> _
		Public Function DeleteScriptEvents(ByVal IDScriptEvents As Integer) As Boolean

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.DeleteScriptEvents(IDScriptEvents)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' CreatedDate and CreatedByUsersID come from the client and are stored as given, since
		''' nothing here sets them; ScriptType is an Integer for this record kind.
		''' </summary>
		<WebMethod(Description:="Add a ScriptEvents")> _
		Public Function AddScriptEvents(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal ScriptName As String, ByVal ScriptFunction As String, ByVal ScriptType As Integer, ByVal PortalID As Integer, ByVal Release As Integer) As Integer

			If Authenticater() Then
				Try
					SetConnection()
					' Eight arguments pass by position; CreatedByUsersID, ScriptType, PortalID and
					' Release are all Integer, so their order must match the data layer exactly.
					Return objHub.Script.AddScriptEvents(CreatedByUsersID, CreatedDate, Title, ScriptName, ScriptFunction, ScriptType, PortalID, Release)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' The ByRef array round-trips as in SaveAllScriptBlocks, so changes made by the data layer
		''' reach the client.
		''' </summary>
		<WebMethod(Description:="Save a collection of ScriptEventss")> _
		Public Function SaveAllScriptEvents(ByRef objScriptEvents() As Transport.ScriptEvents) As Integer

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.SaveAllScriptEvents(objScriptEvents)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' The single ByRef object round-trips to the caller the same way.
		''' </summary>
		<WebMethod(Description:="Save a ScriptEvents")> _
		Public Function SaveScriptEvents(ByRef objScriptEvents As Transport.ScriptEvents) As Integer

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.SaveScriptEvents(objScriptEvents)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' IDScriptEvents selects the row, and the remaining arguments keep the order of
		''' AddScriptEvents.
		''' </summary>
		<WebMethod(Description:="Update a ScriptEvents")> _
		Public Function UpdateScriptEvents(ByVal IDScriptEvents As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal ScriptName As String, ByVal ScriptFunction As String, ByVal ScriptType As Integer, ByVal PortalID As Integer, ByVal Release As Integer) As Boolean

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.UpdateScriptEvents(IDScriptEvents, CreatedByUsersID, CreatedDate, Title, ScriptName, ScriptFunction, ScriptType, PortalID, Release)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Result is passed through from FlipScriptEventsRelease with no interpretation; 0 when
		''' Authenticater fails.
		''' </summary>
		<WebMethod(Description:="Flip status for a ScriptEvents")> _
		Public Function FlipScriptEventsRelease(ByVal IDScriptEvents As Integer) As Integer

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.FlipScriptEventsRelease(IDScriptEvents)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Returns the data layer's Integer directly; 0 when the caller fails Authenticater.
		''' </summary>
		<WebMethod(Description:="Copy a ScriptEvents")> _
		Public Function CopyScriptEvents(ByVal IDScriptEvents As Integer) As Integer

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.CopyScriptEvents(IDScriptEvents)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' ScriptEvents are listed per PortalID, not per parent script.
		''' </summary>
		<WebMethod(Description:="Get a collection of ScriptEvents as a dataset")> _
		Public Function GetScriptEventsDS(ByVal PortalID As Integer) As System.Data.DataSet

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.GetScriptEventsDS(PortalID)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Typed form of GetScriptEventsDS with the same PortalID filter; Nothing when
		''' Authenticater fails.
		''' </summary>
		<WebMethod(Description:="Get a collection of ScriptEvents as a transport object array")> _
		Public Function GetScriptEventsOBJ(ByVal PortalID As Integer) As Transport.ScriptEvents()

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.GetScriptEventsOBJ(PortalID)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Single-record DataSet by ID; Nothing when Authenticater fails.
		''' </summary>
		<WebMethod(Description:="Get a ScriptEvents as a dataset")> _
		Public Function GetSingleScriptEventsDS(ByVal IDScriptEvents As Integer) As System.Data.DataSet

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.GetSingleScriptEventsDS(IDScriptEvents)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Typed single record by ID; Nothing when Authenticater fails.
		''' </summary>
		<WebMethod(Description:="Get a ScriptEvents as a transport object")> _
		Public Function GetSingleScriptEventsOBJ(ByVal IDScriptEvents As Integer) As Transport.ScriptEvents

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.GetSingleScriptEventsOBJ(IDScriptEvents)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Boolean result comes straight from DeleteScripts; False when Authenticater fails.
		''' </summary>
		<WebMethod(Description:="Delete a Scripts")> _
		Public Function DeleteScripts(ByVal IDScripts As Integer) As Boolean

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.DeleteScripts(IDScripts)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Here ScriptType is a String, unlike ScriptBlocks and ScriptEvents where it is an
		''' Integer, so a client value accepted by one record kind may not fit another.
		''' </summary>
		<WebMethod(Description:="Add a Scripts")> _
		Public Function AddScripts(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal ScriptLang As String, ByVal ScriptSrc As String, ByVal ScriptType As String, ByVal PortalID As Integer, ByVal Release As Integer) As Integer

			If Authenticater() Then
				Try
					SetConnection()
					' Arguments are forwarded in declaration order; the three String fields
					' ScriptLang, ScriptSrc and ScriptType can be swapped without a compile error,
					' so keep the order aligned with the data layer.
					Return objHub.Script.AddScripts(CreatedByUsersID, CreatedDate, Title, ScriptLang, ScriptSrc, ScriptType, PortalID, Release)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' ByRef array round-trips to the client as an in/out SOAP parameter.
		''' </summary>
		<WebMethod(Description:="Save a collection of Scriptss")> _
		Public Function SaveAllScripts(ByRef objScripts() As Transport.Scripts) As Integer

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.SaveAllScripts(objScripts)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' ByRef single object round-trips to the client as well.
		''' </summary>
		<WebMethod(Description:="Save a Scripts")> _
		Public Function SaveScripts(ByRef objScripts As Transport.Scripts) As Integer

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.SaveScripts(objScripts)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' IDScripts first, then the AddScripts field order, including the String ScriptType.
		''' </summary>
		<WebMethod(Description:="Update a Scripts")> _
		Public Function UpdateScripts(ByVal IDScripts As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal ScriptLang As String, ByVal ScriptSrc As String, ByVal ScriptType As String, ByVal PortalID As Integer, ByVal Release As Integer) As Boolean

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.UpdateScripts(IDScripts, CreatedByUsersID, CreatedDate, Title, ScriptLang, ScriptSrc, ScriptType, PortalID, Release)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Passes only the ID and returns the data layer's Integer as is.
		''' </summary>
		<WebMethod(Description:="Flip status for a Scripts")> _
		Public Function FlipScriptsRelease(ByVal IDScripts As Integer) As Integer

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.FlipScriptsRelease(IDScripts)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' The Integer from CopyScripts is returned unchanged.
		''' </summary>
		<WebMethod(Description:="Copy a Scripts")> _
		Public Function CopyScripts(ByVal IDScripts As Integer) As Integer

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.CopyScripts(IDScripts)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Lists Scripts by PortalID, the same key GetScriptEventsDS uses.
		''' </summary>
		<WebMethod(Description:="Get a collection of Scripts as a dataset")> _
		Public Function GetScriptsDS(ByVal PortalID As Integer) As System.Data.DataSet

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.GetScriptsDS(PortalID)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Same PortalID filter as GetScriptsDS, returned as Transport objects; Nothing when
		''' Authenticater fails.
		''' </summary>
		<WebMethod(Description:="Get a collection of Scripts as a transport object array")> _
		Public Function GetScriptsOBJ(ByVal PortalID As Integer) As Transport.Scripts()

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.GetScriptsOBJ(PortalID)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Single Scripts record as a DataSet; Nothing when Authenticater fails.
		''' </summary>
		<WebMethod(Description:="Get a Scripts as a dataset")> _
		Public Function GetSingleScriptsDS(ByVal IDScripts As Integer) As System.Data.DataSet

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.GetSingleScriptsDS(IDScripts)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Single Scripts record as a Transport object; Nothing when Authenticater fails.
		''' </summary>
		<WebMethod(Description:="Get a Scripts as a transport object")> _
		Public Function GetSingleScriptsOBJ(ByVal IDScripts As Integer) As Transport.Scripts

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.GetSingleScriptsOBJ(IDScripts)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Boolean from DeleteScriptLinks is returned directly; False when Authenticater fails.
		''' </summary>
		<WebMethod(Description:="Delete a ScriptLinks")> _
		Public Function DeleteScriptLinks(ByVal IDScriptLinks As Integer) As Boolean

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.DeleteScriptLinks(IDScriptLinks)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Besides Release, the record takes ScriptLinksID and ElementsID, all Integer, so only
		''' their position distinguishes them when forwarded.
		''' </summary>
		<WebMethod(Description:="Add a ScriptLinks")> _
		Public Function AddScriptLinks(ByVal ScriptLinksID As Integer, ByVal ElementsID As Integer, ByVal Release As Integer) As Integer

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.AddScriptLinks(ScriptLinksID, ElementsID, Release)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' ByRef array is sent back to the client with any changes the data layer made.
		''' </summary>
		<WebMethod(Description:="Save a collection of ScriptLinkss")> _
		Public Function SaveAllScriptLinks(ByRef objScriptLinks() As Transport.ScriptLinks) As Integer

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.SaveAllScriptLinks(objScriptLinks)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' ByRef object is sent back to the client likewise.
		''' </summary>
		<WebMethod(Description:="Save a ScriptLinks")> _
		Public Function SaveScriptLinks(ByRef objScriptLinks As Transport.ScriptLinks) As Integer

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.SaveScriptLinks(objScriptLinks)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' IDScriptLinks selects the row, followed by the three fields in AddScriptLinks order.
		''' </summary>
		<WebMethod(Description:="Update a ScriptLinks")> _
		Public Function UpdateScriptLinks(ByVal IDScriptLinks As Integer, ByVal ScriptLinksID As Integer, ByVal ElementsID As Integer, ByVal Release As Integer) As Boolean

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.UpdateScriptLinks(IDScriptLinks, ScriptLinksID, ElementsID, Release)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Only the ID is passed; the Integer result is not examined here.
		''' </summary>
		<WebMethod(Description:="Flip status for a ScriptLinks")> _
		Public Function FlipScriptLinksRelease(ByVal IDScriptLinks As Integer) As Integer

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.FlipScriptLinksRelease(IDScriptLinks)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Passes the ID through and returns the data layer's Integer unchanged.
		''' </summary>
		<WebMethod(Description:="Copy a ScriptLinks")> _
		Public Function CopyScriptLinks(ByVal IDScriptLinks As Integer) As Integer

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.CopyScriptLinks(IDScriptLinks)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' ScriptLinks are listed per ElementsID; ShowAll is forwarded unchanged, and its effect on
		''' which rows come back is decided entirely by the data layer.
		''' </summary>
		<WebMethod(Description:="Get a collection of ScriptLinks as a dataset")> _
		Public Function GetScriptLinksDS(ByVal ElementsID As Integer, ByVal ShowAll As Boolean) As System.Data.DataSet

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.GetScriptLinksDS(ElementsID, ShowAll)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Must be given the same ElementsID and ShowAll as GetScriptLinksDS to return matching
		''' rows as Transport objects.
		''' </summary>
		<WebMethod(Description:="Get a collection of ScriptLinks as a transport object array")> _
		Public Function GetScriptLinksOBJ(ByVal ElementsID As Integer, ByVal ShowAll As Boolean) As Transport.ScriptLinks()

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.GetScriptLinksOBJ(ElementsID, ShowAll)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Single ScriptLinks record as a DataSet; Nothing when Authenticater fails.
		''' </summary>
		<WebMethod(Description:="Get a ScriptLinks as a dataset")> _
		Public Function GetSingleScriptLinksDS(ByVal IDScriptLinks As Integer) As System.Data.DataSet

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.GetSingleScriptLinksDS(IDScriptLinks)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

		''' <summary>
		''' Single ScriptLinks record as a Transport object; like every method here, an exception
		''' becomes a SOAP server fault and a failed Authenticater check returns Nothing.
		''' </summary>
		<WebMethod(Description:="Get a ScriptLinks as a transport object")> _
		Public Function GetSingleScriptLinksOBJ(ByVal IDScriptLinks As Integer) As Transport.ScriptLinks

			If Authenticater() Then
				Try
					SetConnection()
					Return objHub.Script.GetSingleScriptLinksOBJ(IDScriptLinks)
				Catch ex As Exception
					Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
				End Try
			Else
			End If

		End Function

	End Class
End Namespace
