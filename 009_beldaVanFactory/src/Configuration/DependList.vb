' Keeps the dependency records of one configuration as a collection of Depend objects keyed by
' their qpGUID, and keeps that collection in step with the database through ConfigDB. Load or
' Reload clears the collection and rebuilds it from the rows for a configuration ID, while
' AddDepend inserts a row first and then reads it back before adding it. Save writes every item,
' updating rows that already exist and inserting the rest. Each child's error and verbose events
' are rewired to the list's own events, so a listener here also hears item-level problems, and
' every database method checks the connection string first.
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Configuration

	Public Class DependList
		Inherits SysBaseCollection

		''' <summary>
		''' Raised once per row during Load; Record is the zero-based row index and Total is the
		''' last index, not the row count.
		''' </summary>
		Public Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
		Public Event DependListError(ByVal sender As Object, ByVal e As Core.IEventable)
		Public Event VerboseEvent(ByVal sender As Object, ByRef e As Core.IEventable)

		''' <summary>
		''' These forwarders are the AddHandler targets wired onto each child Depend, so child
		''' events surface from the list with the child as sender.
		''' </summary>
		Private Sub SendDependListVerbose(ByVal sender As Object, ByRef e As Core.IEventable)
			RaiseEvent VerboseEvent(sender, e)
		End Sub


		Private Sub SendDependListError(ByVal sender As Object, ByVal e As Core.IEventable)
			RaiseEvent DependListError(sender, e)
		End Sub

		Private Sub SendProgress(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
			RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
		End Sub

		''' <summary>
		''' Must be set before AddDepend, which reads Parent.PortalID; if it is Nothing, the
		''' resulting exception lands in AddDepend's Catch block.
		''' </summary>
		<System.ComponentModel.Browsable(False)> _
		Public Parent As Configuration

		Public Sub New(ByVal aConnection As String)
			MyBase.New()
			_ConnectionString = aConnection
		End Sub

#Region "Private Variables"
		''' <summary>
		''' Configuration ID that Save and AddDepend write into every row; Load replaces it with the
		''' ID it is given.
		''' </summary>
		Private _ID As Integer
		Private _CanEdit As Boolean
		Private _ConnectionString As String
#End Region

#Region "Public Property"
		<System.ComponentModel.Browsable(False)> _
		Public Property ConfigID() As Integer
			Get
				Return _ID
			End Get
			Set(ByVal Value As Integer)
				_ID = Value
			End Set
		End Property

		<System.ComponentModel.Browsable(False)> _
		Friend Property CanEdit() As Boolean
			Get
				Return _CanEdit
			End Get
			Set(ByVal Value As Boolean)
				_CanEdit = Value
			End Set
		End Property

		<System.ComponentModel.Browsable(False)> _
		Public Property ConnectionString() As String
			Get
				Return _ConnectionString
			End Get
			Set(ByVal Value As String)
				_ConnectionString = Value
			End Set
		End Property

		''' <summary>
		''' Returns False only when no connection string is set; the Try has no Catch, so a ConfigDB
		''' failure on any item propagates to the caller and leaves later items unsaved.
		''' </summary>
		Public Function Save() As Boolean
			Dim aDepend As Depend
			Dim conFact As beldaVan.Data.ConfigDB
			Dim rsData As SqlClient.SqlDataReader

			Save = True

			If _ConnectionString.Length = 0 Then
				RaiseEvent DependListError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
				Save = False
				Exit Function
			End If

			conFact = New beldaVan.Data.ConfigDB(_ConnectionString)

			For Each aDepend In Me
				rsData = conFact.GetSingleConfigDepend(aDepend.ID)
				Try
					' A row found for the item's ID means it was saved before and is updated;
					' otherwise it is inserted under this configuration.
					If rsData.Read Then
						Call conFact.UpdateConfigDepend(aDepend.ID, _ID, aDepend.Title, aDepend.Name, aDepend.qpGUID, aDepend.cMajor, aDepend.cMinor, aDepend.cRev, aDepend.Description, aDepend.Notes)
					Else
						' Writing the new ID back means a second Save finds the row and updates it
						' instead of inserting a duplicate.
						aDepend.ID = conFact.AddConfigDepend(_ID, aDepend.Title, aDepend.Name, aDepend.qpGUID, aDepend.cMajor, aDepend.cMinor, aDepend.cRev, aDepend.Description, aDepend.Notes)
					End If
				Finally
					' The reader is closed on every pass, even when the update or insert throws,
					' before the next item is queried.
					If Not rsData Is Nothing Then rsData.Close()
				End Try
				rsData = Nothing
			Next

		End Function

		''' <summary>
		''' Used with DeleteMarks: mark everything, let the caller clear Mark on items to keep, then
		''' delete whatever is still marked.
		''' </summary>
		Public Function MarkItems() As Boolean
			Dim xDepend As Depend

			For Each xDepend In Me
				xDepend.Mark = True
			Next
			xDepend = Nothing
			Return True

		End Function

		''' <summary>
		''' Always returns True; a failed removal is reported only through DependListError.
		''' </summary>
		Public Function DeleteMarks() As Boolean
			Dim xDepend As Depend

			For Each xDepend In Me
				If xDepend.Mark Then
					If Not RemoveDepend(xDepend.ID) Then
						RaiseEvent DependListError(Me, New DbaseEventArgs("DeleteMarks", EventArgType.Message, EventLogEntryType.Error, "Failed to remove the Depend from the system", ""))
					End If
				End If
			Next
			xDepend = Nothing
			Return True

		End Function

		''' <summary>
		''' An ID of 0 never matches, so DependExist(0) returns False even if an unsaved item has ID
		''' 0; retDepend is set to Nothing on a miss.
		''' </summary>
		Public Overloads Function DependExist(ByVal ID As Integer, Optional ByRef retDepend As Depend = Nothing) As Boolean

			For Each vDepend As Depend In Me
				If vDepend.ID = ID And Not (ID = 0) Then
					retDepend = vDepend
					Return True
				End If
			Next
			retDepend = Nothing
			Return False
		End Function

		''' <summary>
		''' Lookup by GUID, the same value used as the collection key, so AddDepend relies on it to
		''' refuse duplicates.
		''' </summary>
		Public Overloads Function DependExist(ByVal qpGUID As String, Optional ByRef retDepend As Depend = Nothing) As Boolean

			For Each vDepend As Depend In Me
				If vDepend.qpGUID = qpGUID Then
					retDepend = vDepend
					Return True
				End If
			Next
			retDepend = Nothing
			Return False
		End Function

		''' <summary>
		''' Returns True whenever a connection string is set, including when the ID is not in the
		''' collection.
		''' </summary>
		Public Function RemoveDepend(ByVal id As Integer) As Boolean
			Dim xDepend As Depend

			If _ConnectionString.Length = 0 Then
				RaiseEvent DependListError(Me, New DbaseEventArgs("RemoveDepend", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
				Return False
			End If

			Dim conFact As New beldaVan.Data.ConfigDB(_ConnectionString)

			' A known item is deleted from the database and then removed from the collection by
			' its GUID key.
			If DependExist(id, xDepend) Then
				conFact.DeleteConfigDepend(xDepend.ID)
				Remove(xDepend.qpGUID)
			Else
				' An unknown ID is still deleted from the database, and DependListError is raised
				' as well.
				conFact.DeleteConfigDepend(id)
				RaiseEvent DependListError(Me, New DbaseEventArgs("RemoveDepend", EventArgType.Message, EventLogEntryType.Error, "Depend does not exist", ""))
			End If

			Return True

		End Function

		''' <summary>
		''' Returns True only after the item is in the collection; an existing GUID, a failed Add or
		''' any exception fall through to the default False.
		''' </summary>
		Public Function AddDepend(ByVal qpGUID As String, ByRef aDepend As Depend) As Boolean
			Dim conFact As beldaVan.Data.ConfigDB
			Dim xExcept As System.Exception

			If _ConnectionString.Length = 0 Then
				RaiseEvent DependListError(Me, New DbaseEventArgs("AddDepend", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
				Return False
			End If

			If Not DependExist(qpGUID) Then
				conFact = New beldaVan.Data.ConfigDB(_ConnectionString)
				' A caller may pass a prepared Depend to seed Title, Name, versions and notes, or
				' Nothing to get a blank one back through aDepend.
				If aDepend Is Nothing Then
					aDepend = New Depend(_ConnectionString)
				End If
				Try
					' Handlers are attached before the database work so errors raised by the child
					' during Load reach this list's listeners.
					AddHandler aDepend.DependError, AddressOf SendDependListError
					AddHandler aDepend.VerboseEvent, AddressOf SendDependListVerbose
					aDepend.CanEdit = True
					aDepend.qpGUID = qpGUID
					aDepend.ConfigID = _ID
					aDepend.PortalID = Parent.PortalID
					' The row is inserted first so the item has a database ID, then reloaded from
					' that ID so the object matches what was stored.
					aDepend.ID = conFact.AddConfigDepend(_ID, aDepend.Title, aDepend.Name, aDepend.qpGUID, aDepend.cMajor, aDepend.cMinor, aDepend.cRev, aDepend.Description, aDepend.Notes)
					Call aDepend.Load(aDepend.ID)
					If Not Add(aDepend, aDepend.qpGUID) Then
						RaiseEvent DependListError(Me, New DbaseEventArgs("AddDepend", EventArgType.Message, EventLogEntryType.Error, "Unable to add dependency", aDepend.qpGUID))
						' Handlers are detached when the item is not kept, so a rejected Depend no
						' longer forwards events through this list.
						RemoveHandler aDepend.DependError, AddressOf SendDependListError
						RemoveHandler aDepend.VerboseEvent, AddressOf SendDependListVerbose
					Else
						Return True
					End If

				Catch xExcept
					ExceptionManager.Publish(xExcept)
					RaiseEvent DependListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load table list", xExcept.Message & xExcept.StackTrace & ControlChars.NewLine & beldaVan.Core.Support.Utilities.ReturnInnerException(xExcept.InnerException)))
					RemoveHandler aDepend.DependError, AddressOf SendDependListError
					RemoveHandler aDepend.VerboseEvent, AddressOf SendDependListVerbose
				End Try
			End If
		End Function

		Public Function Reload() As Boolean
			Return Load(_ID)
		End Function

		''' <summary>
		''' Clears the collection and records ConfigID before reading, so after a failure the list
		''' is empty but still tied to the new ID.
		''' </summary>
		Public Function Load(ByVal ConfigID As Integer) As Boolean
			Dim conFact As beldaVan.Data.ConfigDB
			Dim xDS As DataSet
			Dim Idx As Integer
			Dim xDepend As Depend
			Dim xExcept As System.Exception

			If _ConnectionString.Length = 0 Then
				RaiseEvent DependListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
				Return False
			End If

			ResetCollection()
			_ID = ConfigID

			Try
				conFact = New beldaVan.Data.ConfigDB(_ConnectionString)
				xDS = conFact.GetConfigDependDS(ConfigID)
				If xDS.Tables(0).Rows.Count > 0 Then
					For Idx = 0 To xDS.Tables(0).Rows.Count - 1
						' Each row has its own Try, so a bad row is reported and skipped while the
						' remaining rows still load.
						Try
							xDepend = New Depend(_ConnectionString)
							AddHandler xDepend.DependError, AddressOf SendDependListError
							AddHandler xDepend.VerboseEvent, AddressOf SendDependListVerbose
							If xDepend.Load(xDS.Tables(0).Rows(Idx)) Then
								If Not Add(xDepend, xDepend.qpGUID) Then
									RaiseEvent DependListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to add Depend", xDepend.qpGUID))
									RemoveHandler xDepend.DependError, AddressOf SendDependListError
									RemoveHandler xDepend.VerboseEvent, AddressOf SendDependListVerbose
								End If
							Else
								RaiseEvent DependListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load Depend", CStr(xDS.Tables(0).Rows(Idx)("IDConfigDepend"))))
								RemoveHandler xDepend.DependError, AddressOf SendDependListError
								RemoveHandler xDepend.VerboseEvent, AddressOf SendDependListVerbose
							End If

						Catch xExcept
							ExceptionManager.Publish(xExcept)
							RaiseEvent DependListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load Depend list", xExcept.Message & xExcept.StackTrace & ControlChars.NewLine & beldaVan.Core.Support.Utilities.ReturnInnerException(xExcept.InnerException)))
							RemoveHandler xDepend.DependError, AddressOf SendDependListError
							RemoveHandler xDepend.VerboseEvent, AddressOf SendDependListVerbose
							Err.Clear()
						End Try
						' For 5 rows this is raised with Record 0 through 4 and Total 4.
						RaiseEvent ProgressEvent(Me, "", Idx, xDS.Tables(0).Rows.Count - 1)
					Next
				End If
				xDS = Nothing
				' True means the dataset was read, even if some rows were skipped with errors.
				Load = True

			Catch xExcept
				ExceptionManager.Publish(xExcept)
				RaiseEvent DependListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load Depend list", xExcept.Message & xExcept.StackTrace & ControlChars.NewLine & beldaVan.Core.Support.Utilities.ReturnInnerException(xExcept.InnerException)))
				Err.Clear()
			End Try
		End Function

		''' <summary>
		''' The integer is looked up in _Value to get a position in _Items; a missing key or any
		''' exception yields Nothing rather than an error.
		''' </summary>
		<System.ComponentModel.Browsable(False)> _
		Default Public Overloads ReadOnly Property Depends(ByVal EnumValue As Integer) As Depend
			Get
				Try
					If _Value.ContainsKey(EnumValue) Then
						Return CType(_Items(_Value(EnumValue)), Depend)
					Else
						Return Nothing
					End If
				Catch ex As Exception
					Return Nothing
					'No elements have been entered in the collection
				End Try
			End Get
		End Property
#End Region

		Public Overrides Function ToString() As String
			Return "beldaVan Depend Collection - Depend Count:" & Count
		End Function

	End Class

End Namespace
