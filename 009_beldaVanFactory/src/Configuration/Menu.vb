' Holds one menu entry of a configuration, filled from a single database row that is either
' fetched by ID through ConfigDB or passed in as a DataRow. Both Load overloads clear the
' inherited collection and map the same columns to the same fields. Edits go through property
' setters that ignore new values unless CanEdit is True. Failures are published through
' ExceptionManager and reported on MenuError instead of being thrown to the caller.
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Configuration

	Public Class Menu
		Inherits SysBaseCollection

		''' <summary>
		''' VerboseEvent and MenuError are raised by this object; the Send methods can serve as
		''' handler targets that re-raise another object's events from here.
		''' </summary>
		Public Event VerboseEvent(ByVal sender As Object, ByRef e As Core.IEventable)
		Public Event MenuError(ByVal sender As Object, ByVal e As Core.IEventable)


		Private Sub SendMenuVerbose(ByVal sender As Object, ByRef e As Core.IEventable)
			RaiseEvent VerboseEvent(sender, e)
		End Sub

		Private Sub SendMenuError(ByVal sender As Object, ByVal e As Core.IEventable)
			RaiseEvent MenuError(sender, e)
		End Sub

		''' <summary>
		''' Hidden from property grids; nothing in this class reads it.
		''' </summary>
		<System.ComponentModel.Browsable(False)> _
		Public Parent As MenuList

		Public Sub New(ByVal aConnection As String)
			MyBase.New()
			_ConnectionString = aConnection
		End Sub

#Region "Private Variables"
		''' <summary>
		''' Flag with no meaning inside this class; callers can set it to select items.
		''' </summary>
		Private _Mark As Boolean
		Private _PortalID As Integer
		Private _ID As Integer
		Private _ConfigID As Integer
		Private _CanEdit As Boolean
		Private _ConnectionString As String
		''' <summary>
		''' Defaults of "" and 0 keep the properties from returning Nothing before any Load.
		''' </summary>
		Private _Name As String = ""
		Private _GroupName As String = ""
		Private _Title As String = ""
		Private _Desc As String = ""
		Private _Release As Integer = 0
		Private _ConfigFileID As Integer = 0
		Private _imgMenu As String = ""
		Private _urlMenu As String = ""
		Private _UserDataString As String = ""
#End Region

#Region "Public Property"
		<System.ComponentModel.Browsable(False)> _
		Friend Property Mark() As Boolean
			Get
				Return _Mark
			End Get
			Set(ByVal Value As Boolean)
				_Mark = Value
			End Set
		End Property

		<System.ComponentModel.Browsable(False)> _
		Friend Property PortalID() As Integer
			Get
				Return _PortalID
			End Get
			Set(ByVal Value As Integer)
				_PortalID = Value
			End Set
		End Property

		<System.ComponentModel.Browsable(False)> _
		Friend Property ID() As Integer
			Get
				Return _ID
			End Get
			Set(ByVal Value As Integer)
				_ID = Value
			End Set
		End Property

		<System.ComponentModel.Browsable(False)> _
		Friend Property ConfigID() As Integer
			Get
				Return _ConfigID
			End Get
			Set(ByVal Value As Integer)
				_ConfigID = Value
			End Set
		End Property

		''' <summary>
		''' Gate for the Configuration setters below: while False, assignments to those properties
		''' are silently ignored.
		''' </summary>
		<System.ComponentModel.Browsable(False)> _
		Public Property CanEdit() As Boolean
			Get
				Return _CanEdit
			End Get
			Set(ByVal Value As Boolean)
				_CanEdit = Value
			End Set
		End Property

		<System.ComponentModel.Browsable(False)> _
		Friend Property ConnectionString() As String
			Get
				Return _ConnectionString
			End Get
			Set(ByVal Value As String)
				_ConnectionString = Value
			End Set
		End Property

		''' <summary>
		''' Returns True only when a row is found; with no row it returns False and the fields keep
		''' their previous values.
		''' </summary>
		Public Function Load(ByVal ConfigMenuID As Integer) As Boolean
			Dim rsMenu As SqlClient.SqlDataReader
			Dim xExcept As System.Exception

			If _ConnectionString.Length = 0 Then
				RaiseEvent MenuError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
				Return False
			End If

			' The inherited collection is cleared even when no row turns out to be found.
			ResetCollection()

			Try
				Dim conFact As New beldaVan.Data.ConfigDB(_ConnectionString)

				rsMenu = conFact.GetSingleConfigMenu(ConfigMenuID)
				If rsMenu.Read Then
					' A DBNull column makes CType throw, which goes to the Catch; fields assigned
					' before the failing column keep their new values.
					_ID = CType(rsMenu("IDConfigMenu"), Integer)
					_Title = CType(rsMenu("Title"), String)
					_Name = CType(rsMenu("Name"), String)
					_Desc = CType(rsMenu("Description"), String)
					_urlMenu = CType(rsMenu("urlMenu"), String)
					_imgMenu = CType(rsMenu("imgMenu"), String)
					_UserDataString = CType(rsMenu("UserDataString"), String)
					_GroupName = CType(rsMenu("GroupName"), String)
					_Release = CType(rsMenu("Release"), Integer)
					_ConfigFileID = CType(rsMenu("ConfigFileID"), Integer)
					Load = True
				End If
				rsMenu.Close()

			Catch xExcept
				ExceptionManager.Publish(xExcept)
				RaiseEvent MenuError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load menu item", xExcept.Message & xExcept.StackTrace & ControlChars.NewLine & beldaVan.Core.Support.Utilities.ReturnInnerException(xExcept.InnerException)))

			Finally
				' The Finally also closes the reader when an exception skipped the Close above.
				If Not rsMenu Is Nothing Then rsMenu.Close()
				rsMenu = Nothing
			End Try

		End Function

		''' <summary>
		''' Same column-to-field mapping as the ID overload, but no database call, so it works on
		''' rows from a dataset the caller already loaded.
		''' </summary>
		Public Function Load(ByRef srMenu As DataRow) As Boolean
			Dim xExcept As System.Exception

			' A Nothing row is reported and returns False before the collection is cleared.
			If srMenu Is Nothing Then
				RaiseEvent MenuError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load menu item, object is nothing", ""))
				Return False
			End If

			ResetCollection()

			Try
				_ID = CType(srMenu("IDConfigMenu"), Integer)
				_Title = CType(srMenu("Title"), String)
				_Name = CType(srMenu("Name"), String)
				_Desc = CType(srMenu("Description"), String)
				_urlMenu = CType(srMenu("urlMenu"), String)
				_imgMenu = CType(srMenu("imgMenu"), String)
				_UserDataString = CType(srMenu("UserDataString"), String)
				_GroupName = CType(srMenu("GroupName"), String)
				_Release = CType(srMenu("Release"), Integer)
				_ConfigFileID = CType(srMenu("ConfigFileID"), Integer)
				Load = True

			Catch xExcept
				ExceptionManager.Publish(xExcept)
				RaiseEvent MenuError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load menu item", xExcept.Message & xExcept.StackTrace & ControlChars.NewLine & beldaVan.Core.Support.Utilities.ReturnInnerException(xExcept.InnerException)))
				' Clears the VB Err object after the exception has been published and reported, so
				' the failure surfaces only as False plus MenuError.
				Err.Clear()
			End Try

		End Function

		''' <summary>
		''' Returns Name, which is "" until a Load or an allowed edit sets it.
		''' </summary>
		Public Overrides Function ToString() As String

			Return _Name

		End Function

#Region " Configuration Group "
		<System.ComponentModel.Category("Configuration")> _
		Public Property Name() As String
			Get
				Return _Name
			End Get
			Set(ByVal Value As String)
				' Writes are dropped without notice while CanEdit is False; a caller must set
				' CanEdit first for edits to stick.
				If _CanEdit Then _Name = Value
			End Set
		End Property

		<System.ComponentModel.Category("Configuration")> _
		Public Property GroupName() As String
			Get
				Return _GroupName
			End Get
			Set(ByVal Value As String)
				If _CanEdit Then _GroupName = Value
			End Set
		End Property

		<System.ComponentModel.Category("Configuration")> _
		Public Property Title() As String
			Get
				Return _Title
			End Get
			Set(ByVal Value As String)
				If _CanEdit Then _Title = Value
			End Set
		End Property

		<System.ComponentModel.Browsable(False)> _
		Public Property Description() As String
			Get
				Return _Desc
			End Get
			Set(ByVal Value As String)
				If _CanEdit Then _Desc = Value
			End Set
		End Property

		<System.ComponentModel.Category("Configuration")> _
		Public Property Release() As Integer
			Get
				Return _Release
			End Get
			Set(ByVal Value As Integer)
				If _CanEdit Then _Release = Value
			End Set
		End Property

		<System.ComponentModel.Category("Configuration")> _
		Public Property ConfigFileID() As Integer
			Get
				Return _ConfigFileID
			End Get
			Set(ByVal Value As Integer)
				If _CanEdit Then _ConfigFileID = Value
			End Set
		End Property

		<System.ComponentModel.Category("Configuration")> _
		Public Property imgMenu() As String
			Get
				Return _imgMenu
			End Get
			Set(ByVal Value As String)
				If _CanEdit Then _imgMenu = Value
			End Set
		End Property

		<System.ComponentModel.Category("Configuration")> _
		Public Property urlMenu() As String
			Get
				Return _urlMenu
			End Get
			Set(ByVal Value As String)
				If _CanEdit Then _urlMenu = Value
			End Set
		End Property

		<System.ComponentModel.Category("Configuration")> _
		Public Property UserDataString() As String
			Get
				Return _UserDataString
			End Get
			Set(ByVal Value As String)
				If _CanEdit Then _UserDataString = Value
			End Set
		End Property
#End Region
#End Region

	End Class

End Namespace
