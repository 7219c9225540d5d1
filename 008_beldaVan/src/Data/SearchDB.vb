' Wraps the stored procedures for eight search tables in one licensed data-access class built on
' Base: ratings, relations, words, data blocks, links, matches, pages and patterns. Each table
' gets the same set of calls. Add, Update, Delete, Copy and Flip run a command and return an ID, a
' flag or an output value, while single and full reads come back as a data reader, a DataSet or
' typed objects. The object arrays are built from the DataSet methods, SaveX picks Add or Update
' from the object's ID, and SaveAllX runs SaveX over the dirty items of an array. Each query
' method catches its own exceptions and sends them to RaiseError when ThrowErrors is set, or
' publishes them otherwise, then returns a fallback value. The constructor validates the license
' before any query can run, and Dispose releases that license.
Imports System.Data.SqlClient
Imports System.ComponentModel

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Transport
Imports Xheo.Licensing 

Namespace Data
	''' <summary>
	''' The LicenseProvider attribute tells the .NET LicenseManager to use the Xheo
	''' ExtendedLicenseProvider when the constructor validates this type. Every public method opens
	''' its own SqlConnection from ConnectionString, so no connection state is kept between calls.
	''' </summary>
	<LicenseProvider(GetType(ExtendedLicenseProvider))> Public Class SearchDB
		Inherits Base

		''' <summary>
		''' Holds the license granted by LicenseManager.Validate in the constructor; Dispose sets it
		''' back to Nothing.
		''' </summary>
		Private _license As License = Nothing

		''' <summary>
		''' This overload releases only the license held by this class. The cleanup runs only when
		''' disposing is True, and clearing the field afterwards makes any later call skip the
		''' block.
		''' </summary>
		Protected Overloads Sub Dispose(ByVal disposing As Boolean)
			If disposing Then
				' Check to see if Dispose has already been called.
				If Not _license Is Nothing Then
					_license.Dispose()
					_license = Nothing
				End If
			End If

		End Sub'Dispose

		''' <summary>
		''' The connection string goes to Base; no query method here opens a connection until it is
		''' called.
		''' </summary>
		Public Sub New(ByVal theConnection As String)
			' A VB constructor must call the base constructor first. The license check therefore
			' runs after Base is set up, and if it fails, the LicenseException ends construction
			' before the caller gets an instance.
			MyBase.New(theConnection)
			' Throws a LicenseException when component is instantiated if 
			' the singned complied license cannot be found.
			_license = LicenseManager.Validate(GetType(SearchDB), Me)

		End Sub'New 

		''' <summary>
		''' Runs lgk_DeleteSearchRating for one ID. The result reflects only whether an exception
		''' occurred, because the value returned by ExecuteNonQueryAndClose is discarded. Deleting
		''' an ID that matches no row therefore still returns True.
		''' </summary>
		Public Function DeleteSearchRating(ByVal IDSearchRating As Integer) As Boolean
			Dim Success As Boolean = True

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_DeleteSearchRating", objCN)

				' Without StoredProcedure, the command text would run as a SQL batch instead of
				' calling the named procedure with its bound parameters.
				cm.CommandType = CommandType.StoredProcedure

				' set all the parameters for the command object
				Dim pRating As New SqlParameter("@IDSearchRating", SqlDbType.Int, 4)
				pRating.Value = IDSearchRating
				cm.Parameters.Add(pRating)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

			Catch ex As Exception
				' This error handling recurs in every method. When ThrowErrors is set the
				' exception goes to RaiseError. Otherwise it is published through the Exception
				' Management Application Block and not rethrown.
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				' Reached whenever RaiseError or Publish returns, so a False result always means
				' the delete threw.
				Success = False
			End Try

			Return success
		End Function

		''' <summary>
		''' Returns how many dirty items were saved with a positive ID. Example: five items, three
		''' dirty, two of which save and one of which returns 0, gives 2. Nothing gives -1, and an
		''' empty array gives 0.
		''' </summary>
		Public Function SaveAllSearchRating(ByRef objSearchRating() As SearchRating) As Integer
			' The -1 lets a caller tell a missing array apart from an array in which nothing was
			' saved.
			If objSearchRating Is Nothing Then Return -1

			Dim SearchRating As SearchRating
			Dim iCount As Integer = 0

			Try
				For Each SearchRating In objSearchRating
					' Items that are not dirty are skipped without any database call.
					If SearchRating.IsDirty Then
						' SaveSearchRating handles its own errors and returns 0 on failure. A
						' failed item is simply not counted, and the loop goes on to the next one.
						If SaveSearchRating(SearchRating) > 0 Then iCount += 1
					End If
				Next
			Catch ex As Exception
				' Reached only for errors outside SaveSearchRating's own handling, such as a
				' Nothing element making IsDirty throw. The count built up before the failure is
				' still returned.
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
			End Try

			Return iCount
		End Function

		''' <summary>
		''' Only the first row is read. Returns Nothing when no row matches or when an error is
		''' caught.
		''' </summary>
		Public Function GetSingleSearchRatingOBJ(ByVal IDSearchRating As Integer) As SearchRating
			Dim objSearchRating As SearchRating
			' Declared outside the inner Try so the Finally can reach it. VB starts it as Nothing,
			' so the Finally check also covers a failed ExecuteReaderOrClose.
			Dim dr As SqlDataReader

			Try
				'make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSingleSearchRating", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchRating As New SqlParameter("@IDSearchRating", SqlDbType.Int, 4)
				pIDSearchRating.Value = IDSearchRating
				cm.Parameters.Add(pIDSearchRating)

				' Open sits before the inner Try. An Open failure skips the Finally and goes
				' straight to the outer catch while the reader is still Nothing.
				objCN.Open()

				Try
					dr = ExecuteReaderOrClose(cm)
					' A Nothing reader from the helper is treated like an empty result, so the
					' method returns Nothing instead of throwing on Read.
					If Not dr Is Nothing Then
						If dr.Read Then

							' The object is created only after Read finds a row; otherwise the
							' variable keeps its initial Nothing.
							objSearchRating = New SearchRating

							' Columns are read by name and assigned from Object through late-bound
							' conversion. A missing column or a value that cannot be converted
							' throws here, and after the Finally the outer catch handles it.
							objSearchRating.IDSearchRating = dr("IDSearchRating")
							objSearchRating.SearchLinkID = dr("SearchLinkID")
							objSearchRating.UsersID = dr("UsersID")
							objSearchRating.Rating = dr("Rating")
							objSearchRating.Release = dr("Release")
							objSearchRating.LastUpdated = dr("LastUpdated")

						End If
					End If

				Finally
					' Closes the reader whether the column copy finished or threw, before control
					' leaves the inner Try.
					If Not dr Is Nothing Then dr.Close()
				End Try

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				' Drops any partly filled object, so a caller never receives half a row.
				objSearchRating = Nothing
			End Try

			Return objSearchRating
		End Function

		''' <summary>
		''' Calls the same procedure as GetSingleSearchRatingOBJ but returns everything it produces.
		''' Fill adds one DataTable per result set, and each table keeps all its rows, not just the
		''' first.
		''' </summary>
		Public Function GetSingleSearchRatingDS(ByVal IDSearchRating As Integer) As DataSet
			Try

				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim da As New SqlDataAdapter("lgk_GetSingleSearchRating", objCN)

				' The adapter constructor built this SelectCommand from the procedure name and
				' connection, so only its type and parameters need setting.
				da.SelectCommand.CommandType = CommandType.StoredProcedure
				Dim pIDSearchRating As New SqlParameter("@IDSearchRating", SqlDbType.Int, 4)
				pIDSearchRating.Value = IDSearchRating
				' No explicit Open is needed: Fill opens a closed connection itself and closes it
				' again when it finishes. The Close that follows then finds the connection already
				' closed.
				da.SelectCommand.Parameters.Add(pIDSearchRating)
				'initialize the dataset
				Dim ds As New DataSet
				' fill the data set
				da.Fill(ds)
				'close cn
				objCN.Close()
				'return the dataset
				Return (ds)

			Catch ex As Exception
				' On failure the error is raised or published exactly as in the other methods
				' before the fallback DataSet is built.
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Dim ds As New DataSet
				' A DataSet with one empty table named blank is returned instead of Nothing.
				' Callers that index Tables(0), as the GetXOBJ methods do, therefore get a
				' zero-row table instead of an exception.
				ds.Tables.Add(New DataTable("blank"))
				Return (ds)
			End Try
		End Function

		''' <summary>
		''' Inserts or updates one rating and returns its ID, or 0 when nothing was saved.
		''' SaveAllSearchRating counts a save only when this result is above 0.
		''' </summary>
		Public Function SaveSearchRating(ByRef objSearchRating As SearchRating) As Integer
			Dim Id As Integer = 0

			' A Nothing object returns 0 before any database work.
			If objSearchRating Is Nothing Then Return Id

			Try

				' An ID of zero or less marks an unsaved object. Example: IDSearchRating 0 goes to
				' AddSearchRating, and if the procedure hands back 57, the object's ID becomes 57
				' and 57 is returned. ID 12 goes to UpdateSearchRating, and 12 is returned only if
				' the update succeeds.
				If objSearchRating.IDSearchRating <= 0 Then
					' we add a new record, but we need to update it as well
					Id = AddSearchRating(objSearchRating.SearchLinkID, objSearchRating.UsersID, objSearchRating.Rating, objSearchRating.Release)
					' The new ID is written into the caller's object, so a later save takes the
					' update branch. A failed Add writes 0, which keeps the object on the insert
					' path.
					objSearchRating.IDSearchRating = Id
				Else
					' we update the record
					If UpdateSearchRating(objSearchRating.IDSearchRating, objSearchRating.SearchLinkID, objSearchRating.UsersID, objSearchRating.Rating, objSearchRating.Release) Then
						' UpdateSearchRating reports failure as False, in which case Id stays at
						' its initial 0.
						Id = objSearchRating.IDSearchRating
					End If

				End If

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				' Covers errors from reading the object's properties; Add and Update catch their
				' own.
				Id = 0
			End Try

			Return Id
		End Function

		''' <summary>
		''' Builds typed objects from GetSearchRatingDS, one per row in the order the procedure
		''' returns them.
		''' </summary>
		Public Function GetSearchRatingOBJ() As SearchRating()
			Dim objSearchRating() As SearchRating
			Dim drv As DataRowView

			Try
				' GetSearchRatingDS returns a one-table DataSet on its own error path, so
				' Tables(0) still exists and a failed query shows up here as zero rows.
				Dim ds As DataSet = GetSearchRatingDS()
				Dim dv As New DataView(ds.Tables(0))

				' An empty result gives Nothing, not a zero-length array, so callers must test for
				' Nothing before looping.
				If dv.Count > 0 Then

					' VB array bounds are upper indexes, hence Count - 1. Three rows give
					' ReDim(2), which makes slots 0, 1 and 2.
					ReDim objSearchRating(dv.Count - 1)
					Dim i As Integer = 0
					For Each drv In dv
						' Arguments are passed by position, so this order must match the
						' SearchRating constructor's parameter order. The values are read by
						' column name.
						objSearchRating(i) = New SearchRating(drv("IDSearchRating"), _
						drv("SearchLinkID"), _
						drv("UsersID"), _
						drv("Rating"), _
						drv("Release"), _
						drv("LastUpdated"))
						i += 1
					Next
					Return objSearchRating

				Else

					Return Nothing

				End If

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				' Any failure while building the array, such as a missing column, discards the
				' partly built array and returns Nothing.
				Return Nothing
			Finally
			End Try
		End Function

		''' <summary>
		''' Inserts a rating and returns the ID that lgk_AddSearchRating puts in its output
		''' parameter, or 0 on failure.
		''' </summary>
		Public Function AddSearchRating(ByVal SearchLinkID As Integer, _
		ByVal UsersID As Integer, _
		ByVal Rating As Integer, _
		ByVal Release As Integer) As Integer
			Dim Id As Integer
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_AddSearchRating", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pID As New SqlParameter("@IDSearchRating", SqlDbType.Int, 4)
				' Marked Output with no value set; the procedure fills it, and it is only readable
				' after the command has run.
				pID.Direction = ParameterDirection.Output
				cm.Parameters.Add(pID)
				Dim pSearchLinkID As New SqlParameter("@SearchLinkID", SqlDbType.Int, 4)
				pSearchLinkID.Value = SearchLinkID
				cm.Parameters.Add(pSearchLinkID)
				Dim pUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
				pUsersID.Value = UsersID
				cm.Parameters.Add(pUsersID)
				Dim pRating As New SqlParameter("@Rating", SqlDbType.Int, 4)
				pRating.Value = Rating
				cm.Parameters.Add(pRating)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Value = Release
				cm.Parameters.Add(pRelease)
				Dim pLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				' LastUpdated is stamped from the application's clock, including the time of day,
				' and not from the database server's clock.
				pLastUpdated.Value = Now
				cm.Parameters.Add(pLastUpdated)

				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				' Read only after execution, because output values are set when the command
				' completes. If the procedure leaves the output NULL, converting DBNull to Integer
				' throws and the catch sets Id to 0.
				Id = pID.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				' Zero doubles as the failure value, which SaveSearchRating relies on to keep the
				' object unsaved.
				Id = 0
			Finally
			End Try

			Return Id
		End Function

		''' <summary>
		''' Rewrites every field of one rating by ID and stamps LastUpdated again. As with delete,
		''' success means only that no exception occurred.
		''' </summary>
		Public Function UpdateSearchRating(ByVal IDSearchRating As Integer, _
		ByVal SearchLinkID As Integer, _
		ByVal UsersID As Integer, _
		ByVal Rating As Integer, _
		ByVal Release As Integer) As Boolean
			Dim Success As Boolean = True
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_UpdateSearchRating", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchRating As New SqlParameter("@IDSearchRating", SqlDbType.Int, 4)
				pIDSearchRating.Value = IDSearchRating
				cm.Parameters.Add(pIDSearchRating)
				Dim pSearchLinkID As New SqlParameter("@SearchLinkID", SqlDbType.Int, 4)
				pSearchLinkID.Value = SearchLinkID
				cm.Parameters.Add(pSearchLinkID)
				Dim pUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
				pUsersID.Value = UsersID
				cm.Parameters.Add(pUsersID)
				Dim pRating As New SqlParameter("@Rating", SqlDbType.Int, 4)
				pRating.Value = Rating
				cm.Parameters.Add(pRating)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Value = Release
				cm.Parameters.Add(pRelease)
				Dim pLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				' Every update refreshes this stamp to the current date and time, whatever value
				' the object held.
				pLastUpdated.Value = Now
				cm.Parameters.Add(pLastUpdated)

				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				' Reached only after RaiseError or Publish returns, so False always means the
				' update call threw.
				Success = False
			End Try

			Return Success
		End Function

		''' <summary>
		''' Asks lgk_FlipSearchRatingRelease to change the Release value of one rating and returns
		''' the value it reports back.
		''' </summary>
		Public Function FlipSearchRatingRelease(ByVal IDSearchRating As Integer) As Integer
			Dim Rel As Integer

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_FlipSearchRatingRelease", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchRating As New SqlParameter("@IDSearchRating", SqlDbType.Int, 4)
				pIDSearchRating.Value = IDSearchRating
				cm.Parameters.Add(pIDSearchRating)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				' Output-only parameter; the procedure decides the new Release value and nothing
				' is sent from here.
				pRelease.Direction = ParameterDirection.Output
				cm.Parameters.Add(pRelease)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				' Read only after the command completes, when the output value has been filled in.
				Rel = pRelease.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				' A failure also returns 0. Callers that must tell a real 0 apart from a failure
				' have to rely on ThrowErrors or the published error.
				Rel = 0
			End Try

			Return Rel
		End Function

		Public Function CopySearchRating(ByVal IDSearchRating As Integer) As Integer
			Dim Id As Integer

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_CopySearchRating", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchRating As New SqlParameter("@IDSearchRating", SqlDbType.Int, 4)
				pIDSearchRating.Value = IDSearchRating
				cm.Parameters.Add(pIDSearchRating)
				' Separate from the input ID parameter, so the source ID is sent and the new ID
				' comes back in its own slot.
				Dim pID As New SqlParameter("@New_IDSearchRating", SqlDbType.Int, 4)
				pID.Direction = ParameterDirection.Output
				cm.Parameters.Add(pID)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				Id = pID.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			Finally
			End Try

			Return Id
		End Function

		''' <summary>
		''' Returns a reader over every rating, still open. The caller must read and close it, and
		''' Nothing comes back on failure.
		''' </summary>
		Public Function GetSearchRatingSR() As SqlDataReader
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSearchRating", objCN)

				cm.CommandType = CommandType.StoredProcedure
				' open the connection
				objCN.Open()
				' obtain a data reader
				Dim dr As SqlDataReader = ExecuteReaderOrClose(cm)
				' return reader
				Return dr

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return (Nothing)
			End Try
		End Function

		''' <summary>
		''' Loads every rating into a DataSet; GetSearchRatingOBJ builds its array from the first
		''' table of this result.
		''' </summary>
		Public Function GetSearchRatingDS() As DataSet
			Try

				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim da As New SqlDataAdapter("lgk_GetSearchRating", objCN)

				da.SelectCommand.CommandType = CommandType.StoredProcedure
				'initialize the dataset
				Dim ds As New DataSet
				' fill the data set
				da.Fill(ds)
				'close cn
				objCN.Close()
				'return the dataset
				Return (ds)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Dim ds As New DataSet
				ds.Tables.Add(New DataTable("blank"))
				Return (ds)
			End Try
		End Function

		''' <summary>
		''' Reader form of the single-rating lookup. The procedure is the same as the OBJ and DS
		''' forms, the reader is returned open for the caller to close, and Nothing is returned on
		''' failure.
		''' </summary>
		Public Function GetSingleSearchRating(ByVal IDSearchRating As Integer) As SqlDataReader
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSingleSearchRating", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchRating As New SqlParameter("@IDSearchRating", SqlDbType.Int, 4)
				pIDSearchRating.Value = IDSearchRating
				cm.Parameters.Add(pIDSearchRating)
				' open the connection
				objCN.Open()
				' obtain a data reader
				Dim dr As SqlDataReader = ExecuteReaderOrClose(cm)
				' return reader
				Return (dr)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return (Nothing)
			End Try
		End Function

		''' <summary>
		''' Deletes one relation by ID. It returns True unless the call throws, whether or not a row
		''' was removed.
		''' </summary>
		Public Function DeleteSearchRelation(ByVal IDSearchRelation As Integer) As Boolean
			Dim Success As Boolean = True

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_DeleteSearchRelation", objCN)

				cm.CommandType = CommandType.StoredProcedure

				' set all the parameters for the command object
				Dim pRelation As New SqlParameter("@IDSearchRelation", SqlDbType.Int, 4)
				pRelation.Value = IDSearchRelation
				cm.Parameters.Add(pRelation)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Success = False
			End Try

			Return success
		End Function

		''' <summary>
		''' Same rules as SaveAllSearchRating: Nothing gives -1, and otherwise the result counts
		''' dirty relations saved with a positive ID.
		''' </summary>
		Public Function SaveAllSearchRelation(ByRef objSearchRelation() As SearchRelation) As Integer
			If objSearchRelation Is Nothing Then Return -1

			Dim SearchRelation As SearchRelation
			Dim iCount As Integer = 0

			Try
				For Each SearchRelation In objSearchRelation
					If SearchRelation.IsDirty Then
						' Errors in a single save come back as 0 from SaveSearchRelation and
						' simply go uncounted.
						If SaveSearchRelation(SearchRelation) > 0 Then iCount += 1
					End If
				Next
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
			End Try

			Return iCount
		End Function

		''' <summary>
		''' Copies the first returned row into a new SearchRelation. It returns Nothing when no row
		''' is found or when anything fails.
		''' </summary>
		Public Function GetSingleSearchRelationOBJ(ByVal IDSearchRelation As Integer) As SearchRelation
			Dim objSearchRelation As SearchRelation
			Dim dr As SqlDataReader

			Try
				'make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSingleSearchRelation", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchRelation As New SqlParameter("@IDSearchRelation", SqlDbType.Int, 4)
				pIDSearchRelation.Value = IDSearchRelation
				cm.Parameters.Add(pIDSearchRelation)

				objCN.Open()

				Try
					dr = ExecuteReaderOrClose(cm)
					If Not dr Is Nothing Then
						If dr.Read Then

							objSearchRelation = New SearchRelation

							' A column name absent from the result set throws here, and the method
							' then returns Nothing.
							objSearchRelation.IDSearchRelation = dr("IDSearchRelation")
							objSearchRelation.SearchLinkID = dr("SearchLinkID")
							objSearchRelation.SearchMatchID = dr("SearchMatchID")
							objSearchRelation.Sort = dr("Sort")
							objSearchRelation.Release = dr("Release")
							objSearchRelation.LastUpdated = dr("LastUpdated")

						End If
					End If

				Finally
					' Runs before the outer catch, so the reader is closed even when a column read
					' throws.
					If Not dr Is Nothing Then dr.Close()
				End Try

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				objSearchRelation = Nothing
			End Try

			Return objSearchRelation
		End Function

		''' <summary>
		''' DataSet form of the single-relation lookup. On failure it returns a DataSet holding one
		''' empty table named blank.
		''' </summary>
		Public Function GetSingleSearchRelationDS(ByVal IDSearchRelation As Integer) As DataSet
			Try

				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim da As New SqlDataAdapter("lgk_GetSingleSearchRelation", objCN)

				da.SelectCommand.CommandType = CommandType.StoredProcedure
				Dim pIDSearchRelation As New SqlParameter("@IDSearchRelation", SqlDbType.Int, 4)
				pIDSearchRelation.Value = IDSearchRelation
				da.SelectCommand.Parameters.Add(pIDSearchRelation)
				'initialize the dataset
				Dim ds As New DataSet
				' fill the data set
				da.Fill(ds)
				'close cn
				objCN.Close()
				'return the dataset
				Return (ds)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Dim ds As New DataSet
				ds.Tables.Add(New DataTable("blank"))
				Return (ds)
			End Try
		End Function

		''' <summary>
		''' Inserts or updates one relation and returns its ID, or 0 when nothing was saved.
		''' </summary>
		Public Function SaveSearchRelation(ByRef objSearchRelation As SearchRelation) As Integer
			Dim Id As Integer = 0

			If objSearchRelation Is Nothing Then Return Id

			Try

				' Example: ID -1 or 0 inserts, and the returned ID, say 31, is written into the
				' object. ID 31 updates and returns 31 only on success.
				If objSearchRelation.IDSearchRelation <= 0 Then
					' we add a new record, but we need to update it as well
					Id = AddSearchRelation(objSearchRelation.SearchLinkID, objSearchRelation.SearchMatchID, objSearchRelation.Sort, objSearchRelation.Release)
					objSearchRelation.IDSearchRelation = Id
				Else
					' we update the record
					If UpdateSearchRelation(objSearchRelation.IDSearchRelation, objSearchRelation.SearchLinkID, objSearchRelation.SearchMatchID, objSearchRelation.Sort, objSearchRelation.Release) Then
						Id = objSearchRelation.IDSearchRelation
					End If

				End If

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			End Try

			Return Id
		End Function

		''' <summary>
		''' Builds a SearchRelation array from GetSearchRelationDS. It returns Nothing for zero rows
		''' and on failure.
		''' </summary>
		Public Function GetSearchRelationOBJ() As SearchRelation()
			Dim objSearchRelation() As SearchRelation
			Dim drv As DataRowView

			Try
				Dim ds As DataSet = GetSearchRelationDS()
				Dim dv As New DataView(ds.Tables(0))

				If dv.Count > 0 Then

					' One slot per row. Two rows give ReDim(1), which makes indexes 0 and 1.
					ReDim objSearchRelation(dv.Count - 1)
					Dim i As Integer = 0
					For Each drv In dv
						' Positional arguments; the order must match the SearchRelation
						' constructor.
						objSearchRelation(i) = New SearchRelation(drv("IDSearchRelation"), _
						drv("SearchLinkID"), _
						drv("SearchMatchID"), _
						drv("Sort"), _
						drv("Release"), _
						drv("LastUpdated"))
						i += 1
					Next
					Return objSearchRelation

				Else

					Return Nothing

				End If

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Return Nothing
			Finally
			End Try
		End Function

		Public Function AddSearchRelation(ByVal SearchLinkID As Integer, _
		ByVal SearchMatchID As Integer, _
		ByVal Sort As Integer, _
		ByVal Release As Integer) As Integer
			Dim Id As Integer
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_AddSearchRelation", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pID As New SqlParameter("@IDSearchRelation", SqlDbType.Int, 4)
				pID.Direction = ParameterDirection.Output
				cm.Parameters.Add(pID)
				Dim pSearchLinkID As New SqlParameter("@SearchLinkID", SqlDbType.Int, 4)
				pSearchLinkID.Value = SearchLinkID
				cm.Parameters.Add(pSearchLinkID)
				Dim pSearchMatchID As New SqlParameter("@SearchMatchID", SqlDbType.Int, 4)
				pSearchMatchID.Value = SearchMatchID
				cm.Parameters.Add(pSearchMatchID)
				Dim pSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
				pSort.Value = Sort
				cm.Parameters.Add(pSort)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Value = Release
				cm.Parameters.Add(pRelease)
				Dim pLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				' Stamped with Now, so the stored value carries the time of day from the
				' application's clock.
				pLastUpdated.Value = Now
				cm.Parameters.Add(pLastUpdated)

				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				' Read after the command runs. A NULL output fails the Integer conversion and ends
				' in the catch with Id 0.
				Id = pID.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			Finally
			End Try

			Return Id
		End Function

		''' <summary>
		''' Rewrites every field of one relation by ID and restamps LastUpdated. It returns False
		''' only when the call throws.
		''' </summary>
		Public Function UpdateSearchRelation(ByVal IDSearchRelation As Integer, _
		ByVal SearchLinkID As Integer, _
		ByVal SearchMatchID As Integer, _
		ByVal Sort As Integer, _
		ByVal Release As Integer) As Boolean
			Dim Success As Boolean = True
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_UpdateSearchRelation", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchRelation As New SqlParameter("@IDSearchRelation", SqlDbType.Int, 4)
				pIDSearchRelation.Value = IDSearchRelation
				cm.Parameters.Add(pIDSearchRelation)
				Dim pSearchLinkID As New SqlParameter("@SearchLinkID", SqlDbType.Int, 4)
				pSearchLinkID.Value = SearchLinkID
				cm.Parameters.Add(pSearchLinkID)
				Dim pSearchMatchID As New SqlParameter("@SearchMatchID", SqlDbType.Int, 4)
				pSearchMatchID.Value = SearchMatchID
				cm.Parameters.Add(pSearchMatchID)
				Dim pSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
				pSort.Value = Sort
				cm.Parameters.Add(pSort)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Value = Release
				cm.Parameters.Add(pRelease)
				Dim pLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				pLastUpdated.Value = Now
				cm.Parameters.Add(pLastUpdated)

				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Success = False
			End Try

			Return Success
		End Function

		''' <summary>
		''' Returns the Release value that lgk_FlipSearchRelationRelease reports for the relation,
		''' or 0 if the call fails.
		''' </summary>
		Public Function FlipSearchRelationRelease(ByVal IDSearchRelation As Integer) As Integer
			Dim Rel As Integer

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_FlipSearchRelationRelease", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchRelation As New SqlParameter("@IDSearchRelation", SqlDbType.Int, 4)
				pIDSearchRelation.Value = IDSearchRelation
				cm.Parameters.Add(pIDSearchRelation)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Direction = ParameterDirection.Output
				cm.Parameters.Add(pRelease)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				Rel = pRelease.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Rel = 0
			End Try

			Return Rel
		End Function

		Public Function CopySearchRelation(ByVal IDSearchRelation As Integer) As Integer
			Dim Id As Integer

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_CopySearchRelation", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchRelation As New SqlParameter("@IDSearchRelation", SqlDbType.Int, 4)
				pIDSearchRelation.Value = IDSearchRelation
				cm.Parameters.Add(pIDSearchRelation)
				Dim pID As New SqlParameter("@New_IDSearchRelation", SqlDbType.Int, 4)
				pID.Direction = ParameterDirection.Output
				cm.Parameters.Add(pID)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				Id = pID.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			Finally
			End Try

			Return Id
		End Function

		''' <summary>
		''' Open reader over every relation. The caller must close it and must check for Nothing,
		''' which is returned on failure.
		''' </summary>
		Public Function GetSearchRelationSR() As SqlDataReader
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSearchRelation", objCN)

				cm.CommandType = CommandType.StoredProcedure
				' open the connection
				objCN.Open()
				' obtain a data reader
				Dim dr As SqlDataReader = ExecuteReaderOrClose(cm)
				' return reader
				Return dr

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return (Nothing)
			End Try
		End Function

		''' <summary>
		''' All relations in a DataSet; GetSearchRelationOBJ reads the first table of this result.
		''' </summary>
		Public Function GetSearchRelationDS() As DataSet
			Try

				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim da As New SqlDataAdapter("lgk_GetSearchRelation", objCN)

				da.SelectCommand.CommandType = CommandType.StoredProcedure
				'initialize the dataset
				Dim ds As New DataSet
				' fill the data set
				da.Fill(ds)
				'close cn
				objCN.Close()
				'return the dataset
				Return (ds)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Dim ds As New DataSet
				ds.Tables.Add(New DataTable("blank"))
				Return (ds)
			End Try
		End Function

		''' <summary>
		''' Reader form of the single-relation lookup, returned open; Nothing on failure.
		''' </summary>
		Public Function GetSingleSearchRelation(ByVal IDSearchRelation As Integer) As SqlDataReader
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSingleSearchRelation", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchRelation As New SqlParameter("@IDSearchRelation", SqlDbType.Int, 4)
				pIDSearchRelation.Value = IDSearchRelation
				cm.Parameters.Add(pIDSearchRelation)
				' open the connection
				objCN.Open()
				' obtain a data reader
				Dim dr As SqlDataReader = ExecuteReaderOrClose(cm)
				' return reader
				Return (dr)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return (Nothing)
			End Try
		End Function

		''' <summary>
		''' Deletes one search word by ID. It returns True unless the call throws.
		''' </summary>
		Public Function DeleteSearchWord(ByVal IDSearchWord As Integer) As Boolean
			Dim Success As Boolean = True

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_DeleteSearchWord", objCN)

				cm.CommandType = CommandType.StoredProcedure

				' set all the parameters for the command object
				Dim pWord As New SqlParameter("@IDSearchWord", SqlDbType.Int, 4)
				pWord.Value = IDSearchWord
				cm.Parameters.Add(pWord)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Success = False
			End Try

			Return success
		End Function

		''' <summary>
		''' Same counting as the other SaveAll methods: -1 for Nothing, and otherwise the number of
		''' dirty words saved with a positive ID.
		''' </summary>
		Public Function SaveAllSearchWord(ByRef objSearchWord() As SearchWord) As Integer
			If objSearchWord Is Nothing Then Return -1

			Dim SearchWord As SearchWord
			Dim iCount As Integer = 0

			Try
				For Each SearchWord In objSearchWord
					If SearchWord.IsDirty Then
						' A word that fails to save adds nothing to the count, but the remaining
						' words are still tried.
						If SaveSearchWord(SearchWord) > 0 Then iCount += 1
					End If
				Next
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
			End Try

			Return iCount
		End Function

		''' <summary>
		''' Copies the first matching row into a new SearchWord. It returns Nothing when there is no
		''' row or when anything throws.
		''' </summary>
		Public Function GetSingleSearchWordOBJ(ByVal IDSearchWord As Integer) As SearchWord
			Dim objSearchWord As SearchWord
			Dim dr As SqlDataReader

			Try
				'make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSingleSearchWord", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchWord As New SqlParameter("@IDSearchWord", SqlDbType.Int, 4)
				pIDSearchWord.Value = IDSearchWord
				cm.Parameters.Add(pIDSearchWord)

				objCN.Open()

				Try
					dr = ExecuteReaderOrClose(cm)
					If Not dr Is Nothing Then
						If dr.Read Then

							objSearchWord = New SearchWord

							objSearchWord.IDSearchWord = dr("IDSearchWord")
							' Unlike the rating and relation rows, words carry a CreatedDate
							' column, which is copied like the others.
							objSearchWord.CreatedDate = dr("CreatedDate")
							objSearchWord.Word = dr("Word")
							objSearchWord.Strength = dr("Strength")
							objSearchWord.Release = dr("Release")
							objSearchWord.LastUpdated = dr("LastUpdated")

						End If
					End If

				Finally
					' Closes the reader before any exception from the column copy reaches the
					' outer catch.
					If Not dr Is Nothing Then dr.Close()
				End Try

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				objSearchWord = Nothing
			End Try

			Return objSearchWord
		End Function

		''' <summary>
		''' DataSet form of the single-word lookup; on failure it returns one empty table named
		''' blank.
		''' </summary>
		Public Function GetSingleSearchWordDS(ByVal IDSearchWord As Integer) As DataSet
			Try

				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim da As New SqlDataAdapter("lgk_GetSingleSearchWord", objCN)

				da.SelectCommand.CommandType = CommandType.StoredProcedure
				Dim pIDSearchWord As New SqlParameter("@IDSearchWord", SqlDbType.Int, 4)
				pIDSearchWord.Value = IDSearchWord
				da.SelectCommand.Parameters.Add(pIDSearchWord)
				'initialize the dataset
				Dim ds As New DataSet
				' fill the data set
				da.Fill(ds)
				'close cn
				objCN.Close()
				'return the dataset
				Return (ds)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Dim ds As New DataSet
				ds.Tables.Add(New DataTable("blank"))
				Return (ds)
			End Try
		End Function

		''' <summary>
		''' Inserts or updates one word and returns its ID, or 0 if nothing was saved.
		''' </summary>
		Public Function SaveSearchWord(ByRef objSearchWord As SearchWord) As Integer
			Dim Id As Integer = 0

			If objSearchWord Is Nothing Then Return Id

			Try

				' Example: ID 0 inserts, and the returned ID, say 8, becomes the object's ID. ID 8
				' updates and returns 8 only when the update succeeds.
				If objSearchWord.IDSearchWord <= 0 Then
					' we add a new record, but we need to update it as well
					Id = AddSearchWord(objSearchWord.CreatedDate, objSearchWord.Word, objSearchWord.Strength, objSearchWord.Release)
					objSearchWord.IDSearchWord = Id
				Else
					' we update the record
					If UpdateSearchWord(objSearchWord.IDSearchWord, objSearchWord.CreatedDate, objSearchWord.Word, objSearchWord.Strength, objSearchWord.Release) Then
						Id = objSearchWord.IDSearchWord
					End If

				End If

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			End Try

			Return Id
		End Function

		''' <summary>
		''' Builds a SearchWord array from GetSearchWordDS. It returns Nothing when there are no
		''' rows or on failure.
		''' </summary>
		Public Function GetSearchWordOBJ() As SearchWord()
			Dim objSearchWord() As SearchWord
			Dim drv As DataRowView

			Try
				Dim ds As DataSet = GetSearchWordDS()
				Dim dv As New DataView(ds.Tables(0))

				If dv.Count > 0 Then

					ReDim objSearchWord(dv.Count - 1)
					Dim i As Integer = 0
					For Each drv In dv
						' Positional arguments; the order must match the SearchWord constructor.
						objSearchWord(i) = New SearchWord(drv("IDSearchWord"), _
						drv("CreatedDate"), _
						drv("Word"), _
						drv("Strength"), _
						drv("Release"), _
						drv("LastUpdated"))
						i += 1
					Next
					Return objSearchWord

				Else

					Return Nothing

				End If

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Return Nothing
			Finally
			End Try
		End Function

		Public Function AddSearchWord(ByVal CreatedDate As Date, _
		ByVal Word As String, _
		ByVal Strength As Integer, _
		ByVal Release As Integer) As Integer
			Dim Id As Integer
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_AddSearchWord", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pID As New SqlParameter("@IDSearchWord", SqlDbType.Int, 4)
				pID.Direction = ParameterDirection.Output
				cm.Parameters.Add(pID)
				Dim pCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
				pCreatedDate.Value = CreatedDate
				cm.Parameters.Add(pCreatedDate)
				' With Size set to 50, a longer string is cut to its first 50 characters when
				' sent. A 60-character word is stored as its first 50.
				Dim pWord As New SqlParameter("@Word", SqlDbType.NVarChar, 50)
				pWord.Value = Word
				cm.Parameters.Add(pWord)
				Dim pStrength As New SqlParameter("@Strength", SqlDbType.Int, 4)
				pStrength.Value = Strength
				cm.Parameters.Add(pStrength)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Value = Release
				cm.Parameters.Add(pRelease)
				Dim pLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				' Word rows get Date.Today, which is midnight of the current day. The rating,
				' relation, data and pattern tables use Now, which keeps the time.
				pLastUpdated.Value = Date.Today
				cm.Parameters.Add(pLastUpdated)

				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				' Read after execution. A NULL output fails the conversion to Integer, and the
				' catch returns 0.
				Id = pID.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			Finally
			End Try

			Return Id
		End Function

		''' <summary>
		''' Rewrites every field of one word by ID. The same 50-character cut applies to Word, and
		''' LastUpdated is reset to today's date.
		''' </summary>
		Public Function UpdateSearchWord(ByVal IDSearchWord As Integer, _
		ByVal CreatedDate As Date, _
		ByVal Word As String, _
		ByVal Strength As Integer, _
		ByVal Release As Integer) As Boolean
			Dim Success As Boolean = True
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_UpdateSearchWord", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchWord As New SqlParameter("@IDSearchWord", SqlDbType.Int, 4)
				pIDSearchWord.Value = IDSearchWord
				cm.Parameters.Add(pIDSearchWord)
				Dim pCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
				pCreatedDate.Value = CreatedDate
				cm.Parameters.Add(pCreatedDate)
				Dim pWord As New SqlParameter("@Word", SqlDbType.NVarChar, 50)
				pWord.Value = Word
				cm.Parameters.Add(pWord)
				Dim pStrength As New SqlParameter("@Strength", SqlDbType.Int, 4)
				pStrength.Value = Strength
				cm.Parameters.Add(pStrength)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Value = Release
				cm.Parameters.Add(pRelease)
				Dim pLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				' Date only, so two updates on the same day store the same stamp.
				pLastUpdated.Value = Date.Today
				cm.Parameters.Add(pLastUpdated)

				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Success = False
			End Try

			Return Success
		End Function

		''' <summary>
		''' Returns the Release value that lgk_FlipSearchWordRelease reports back for the word, or 0
		''' on failure.
		''' </summary>
		Public Function FlipSearchWordRelease(ByVal IDSearchWord As Integer) As Integer
			Dim Rel As Integer

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_FlipSearchWordRelease", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchWord As New SqlParameter("@IDSearchWord", SqlDbType.Int, 4)
				pIDSearchWord.Value = IDSearchWord
				cm.Parameters.Add(pIDSearchWord)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Direction = ParameterDirection.Output
				cm.Parameters.Add(pRelease)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				Rel = pRelease.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Rel = 0
			End Try

			Return Rel
		End Function

		Public Function CopySearchWord(ByVal IDSearchWord As Integer) As Integer
			Dim Id As Integer

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_CopySearchWord", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchWord As New SqlParameter("@IDSearchWord", SqlDbType.Int, 4)
				pIDSearchWord.Value = IDSearchWord
				cm.Parameters.Add(pIDSearchWord)
				Dim pID As New SqlParameter("@New_IDSearchWord", SqlDbType.Int, 4)
				pID.Direction = ParameterDirection.Output
				cm.Parameters.Add(pID)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				Id = pID.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			Finally
			End Try

			Return Id
		End Function

		''' <summary>
		''' Open reader over all words. The caller closes it, and Nothing is returned when the call
		''' fails.
		''' </summary>
		Public Function GetSearchWordSR() As SqlDataReader
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSearchWord", objCN)

				cm.CommandType = CommandType.StoredProcedure
				' open the connection
				objCN.Open()
				' obtain a data reader
				Dim dr As SqlDataReader = ExecuteReaderOrClose(cm)
				' return reader
				Return dr

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return (Nothing)
			End Try
		End Function

		''' <summary>
		''' All words in a DataSet, used by GetSearchWordOBJ through its first table.
		''' </summary>
		Public Function GetSearchWordDS() As DataSet
			Try

				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim da As New SqlDataAdapter("lgk_GetSearchWord", objCN)

				da.SelectCommand.CommandType = CommandType.StoredProcedure
				'initialize the dataset
				Dim ds As New DataSet
				' fill the data set
				da.Fill(ds)
				'close cn
				objCN.Close()
				'return the dataset
				Return (ds)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Dim ds As New DataSet
				ds.Tables.Add(New DataTable("blank"))
				Return (ds)
			End Try
		End Function

		''' <summary>
		''' Reader form of the single-word lookup; the caller must close it and handle Nothing.
		''' </summary>
		Public Function GetSingleSearchWord(ByVal IDSearchWord As Integer) As SqlDataReader
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSingleSearchWord", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchWord As New SqlParameter("@IDSearchWord", SqlDbType.Int, 4)
				pIDSearchWord.Value = IDSearchWord
				cm.Parameters.Add(pIDSearchWord)
				' open the connection
				objCN.Open()
				' obtain a data reader
				Dim dr As SqlDataReader = ExecuteReaderOrClose(cm)
				' return reader
				Return (dr)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return (Nothing)
			End Try
		End Function

		''' <summary>
		''' Deletes one data block by ID. It returns True unless the call throws.
		''' </summary>
		Public Function DeleteSearchData(ByVal IDSearchData As Integer) As Boolean
			Dim Success As Boolean = True

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_DeleteSearchData", objCN)

				cm.CommandType = CommandType.StoredProcedure

				' set all the parameters for the command object
				Dim pData As New SqlParameter("@IDSearchData", SqlDbType.Int, 4)
				pData.Value = IDSearchData
				cm.Parameters.Add(pData)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Success = False
			End Try

			Return Success
		End Function

		''' <summary>
		''' Same pattern as the other SaveAll methods: -1 for Nothing, and otherwise the count of
		''' dirty items saved with a positive ID.
		''' </summary>
		Public Function SaveAllSearchData(ByRef objSearchData() As SearchData) As Integer
			If objSearchData Is Nothing Then Return -1

			Dim SearchData As SearchData
			Dim iCount As Integer = 0

			Try
				For Each SearchData In objSearchData
					If SearchData.IsDirty Then
						' SaveSearchData returns 0 for a failed item, which leaves the count
						' unchanged.
						If SaveSearchData(SearchData) > 0 Then iCount += 1
					End If
				Next
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
			End Try

			Return iCount
		End Function

		''' <summary>
		''' Copies the first matching row into a new SearchData. It returns Nothing for no row or
		''' any error.
		''' </summary>
		Public Function GetSingleSearchDataOBJ(ByVal IDSearchData As Integer) As SearchData
			Dim objSearchData As SearchData
			Dim dr As SqlDataReader

			Try
				'make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSingleSearchData", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchData As New SqlParameter("@IDSearchData", SqlDbType.Int, 4)
				pIDSearchData.Value = IDSearchData
				cm.Parameters.Add(pIDSearchData)

				objCN.Open()

				Try
					dr = ExecuteReaderOrClose(cm)
					If Not dr Is Nothing Then
						If dr.Read Then

							objSearchData = New SearchData

							objSearchData.IDSearchData = dr("IDSearchData")
							objSearchData.SearchPageID = dr("SearchPageID")
							' DataBlock is read like the other columns; on the write side it is
							' sent as a 4000-character NVarChar.
							objSearchData.DataBlock = dr("DataBlock")
							objSearchData.Sort = dr("Sort")
							objSearchData.Release = dr("Release")
							objSearchData.LastUpdated = dr("LastUpdated")

						End If
					End If

				Finally
					' The reader is closed before control reaches the outer catch.
					If Not dr Is Nothing Then dr.Close()
				End Try

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				objSearchData = Nothing
			End Try

			Return objSearchData
		End Function

		''' <summary>
		''' DataSet form of the single-data lookup; on failure it returns one empty table named
		''' blank.
		''' </summary>
		Public Function GetSingleSearchDataDS(ByVal IDSearchData As Integer) As DataSet
			Try

				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim da As New SqlDataAdapter("lgk_GetSingleSearchData", objCN)

				da.SelectCommand.CommandType = CommandType.StoredProcedure
				Dim pIDSearchData As New SqlParameter("@IDSearchData", SqlDbType.Int, 4)
				pIDSearchData.Value = IDSearchData
				da.SelectCommand.Parameters.Add(pIDSearchData)
				'initialize the dataset
				Dim ds As New DataSet
				' fill the data set
				da.Fill(ds)
				'close cn
				objCN.Close()
				'return the dataset
				Return (ds)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Dim ds As New DataSet
				ds.Tables.Add(New DataTable("blank"))
				Return (ds)
			End Try
		End Function

		''' <summary>
		''' Inserts or updates one data block and returns its ID, or 0 when nothing was saved.
		''' </summary>
		Public Function SaveSearchData(ByRef objSearchData As SearchData) As Integer
			Dim Id As Integer = 0

			If objSearchData Is Nothing Then Return Id

			Try

				' Example: ID 0 inserts, and the returned ID, say 210, is stored on the object. ID
				' 210 updates and returns 210 on success.
				If objSearchData.IDSearchData <= 0 Then
					' we add a new record, but we need to update it as well
					Id = AddSearchData(objSearchData.SearchPageID, objSearchData.DataBlock, objSearchData.Sort, objSearchData.Release)
					objSearchData.IDSearchData = Id
				Else
					' we update the record
					If UpdateSearchData(objSearchData.IDSearchData, objSearchData.SearchPageID, objSearchData.DataBlock, objSearchData.Sort, objSearchData.Release) Then
						Id = objSearchData.IDSearchData
					End If

				End If

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			End Try

			Return Id
		End Function

		''' <summary>
		''' Builds a SearchData array from GetSearchDataDS. It returns Nothing for zero rows or on
		''' failure.
		''' </summary>
		Public Function GetSearchDataOBJ() As SearchData()
			Dim objSearchData() As SearchData
			Dim drv As DataRowView

			Try
				Dim ds As DataSet = GetSearchDataDS()
				Dim dv As New DataView(ds.Tables(0))

				If dv.Count > 0 Then

					ReDim objSearchData(dv.Count - 1)
					Dim i As Integer = 0
					For Each drv In dv
						' Positional arguments; the order must match the SearchData constructor.
						objSearchData(i) = New SearchData(drv("IDSearchData"), _
						drv("SearchPageID"), _
						drv("DataBlock"), _
						drv("Sort"), _
						drv("Release"), _
						drv("LastUpdated"))
						i += 1
					Next
					Return objSearchData

				Else

					Return Nothing

				End If

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Return Nothing
			Finally
			End Try
		End Function

		Public Function AddSearchData(ByVal SearchPageID As Integer, _
		ByVal DataBlock As String, _
		ByVal Sort As Integer, _
		ByVal Release As Integer) As Integer
			Dim Id As Integer
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_AddSearchData", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pID As New SqlParameter("@IDSearchData", SqlDbType.Int, 4)
				pID.Direction = ParameterDirection.Output
				cm.Parameters.Add(pID)
				Dim pSearchPageID As New SqlParameter("@SearchPageID", SqlDbType.Int, 4)
				pSearchPageID.Value = SearchPageID
				cm.Parameters.Add(pSearchPageID)
				' With Size 4000, a longer DataBlock is cut to its first 4000 characters when
				' sent. A 4500-character block loses its last 500.
				Dim pDataBlock As New SqlParameter("@DataBlock", SqlDbType.NVarChar, 4000)
				pDataBlock.Value = DataBlock
				cm.Parameters.Add(pDataBlock)
				Dim pSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
				pSort.Value = Sort
				cm.Parameters.Add(pSort)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Value = Release
				cm.Parameters.Add(pRelease)
				Dim pLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				' Stamped with Now, including the time of day, like ratings and relations.
				pLastUpdated.Value = Now
				cm.Parameters.Add(pLastUpdated)

				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				' Read after the command completes. A NULL output ends in the catch with Id 0.
				Id = pID.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			Finally
			End Try

			Return Id
		End Function

		''' <summary>
		''' Rewrites every field of one data block by ID. The same 4000-character cut applies, and
		''' the stamp is reset to Now.
		''' </summary>
		Public Function UpdateSearchData(ByVal IDSearchData As Integer, _
		ByVal SearchPageID As Integer, _
		ByVal DataBlock As String, _
		ByVal Sort As Integer, _
		ByVal Release As Integer) As Boolean
			Dim Success As Boolean = True
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_UpdateSearchData", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchData As New SqlParameter("@IDSearchData", SqlDbType.Int, 4)
				pIDSearchData.Value = IDSearchData
				cm.Parameters.Add(pIDSearchData)
				Dim pSearchPageID As New SqlParameter("@SearchPageID", SqlDbType.Int, 4)
				pSearchPageID.Value = SearchPageID
				cm.Parameters.Add(pSearchPageID)
				Dim pDataBlock As New SqlParameter("@DataBlock", SqlDbType.NVarChar, 4000)
				pDataBlock.Value = DataBlock
				cm.Parameters.Add(pDataBlock)
				Dim pSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
				pSort.Value = Sort
				cm.Parameters.Add(pSort)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Value = Release
				cm.Parameters.Add(pRelease)
				Dim pLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				pLastUpdated.Value = Now
				cm.Parameters.Add(pLastUpdated)

				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Success = False
			End Try

			Return Success
		End Function

		Public Function FlipSearchDataRelease(ByVal IDSearchData As Integer) As Integer
			Dim Rel As Integer

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_FlipSearchDataRelease", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchData As New SqlParameter("@IDSearchData", SqlDbType.Int, 4)
				pIDSearchData.Value = IDSearchData
				cm.Parameters.Add(pIDSearchData)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Direction = ParameterDirection.Output
				cm.Parameters.Add(pRelease)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				Rel = pRelease.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Rel = 0
			End Try

			Return Rel
		End Function

		Public Function CopySearchData(ByVal IDSearchData As Integer) As Integer
			Dim Id As Integer

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_CopySearchData", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchData As New SqlParameter("@IDSearchData", SqlDbType.Int, 4)
				pIDSearchData.Value = IDSearchData
				cm.Parameters.Add(pIDSearchData)
				Dim pID As New SqlParameter("@New_IDSearchData", SqlDbType.Int, 4)
				pID.Direction = ParameterDirection.Output
				cm.Parameters.Add(pID)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				Id = pID.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			Finally
			End Try

			Return Id
		End Function

		''' <summary>
		''' Open reader over all data blocks, left for the caller to close; Nothing on failure.
		''' </summary>
		Public Function GetSearchDataSR() As SqlDataReader
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSearchData", objCN)

				cm.CommandType = CommandType.StoredProcedure
				' open the connection
				objCN.Open()
				' obtain a data reader
				Dim dr As SqlDataReader = ExecuteReaderOrClose(cm)
				' return reader
				Return dr

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return (Nothing)
			End Try
		End Function

		''' <summary>
		''' All data blocks in a DataSet; GetSearchDataOBJ reads its first table.
		''' </summary>
		Public Function GetSearchDataDS() As DataSet
			Try

				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim da As New SqlDataAdapter("lgk_GetSearchData", objCN)

				da.SelectCommand.CommandType = CommandType.StoredProcedure
				'initialize the dataset
				Dim ds As New DataSet
				' fill the data set
				da.Fill(ds)
				'close cn
				objCN.Close()
				'return the dataset
				Return (ds)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Dim ds As New DataSet
				ds.Tables.Add(New DataTable("blank"))
				Return (ds)
			End Try
		End Function

		''' <summary>
		''' Reader form of the single-data lookup; the caller must close it and handle Nothing.
		''' </summary>
		Public Function GetSingleSearchData(ByVal IDSearchData As Integer) As SqlDataReader
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSingleSearchData", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchData As New SqlParameter("@IDSearchData", SqlDbType.Int, 4)
				pIDSearchData.Value = IDSearchData
				cm.Parameters.Add(pIDSearchData)
				' open the connection
				objCN.Open()
				' obtain a data reader
				Dim dr As SqlDataReader = ExecuteReaderOrClose(cm)
				' return reader
				Return (dr)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return (Nothing)
			End Try
		End Function

		''' <summary>
		''' Deletes one link by ID. It returns True unless the call throws.
		''' </summary>
		Public Function DeleteSearchLink(ByVal IDSearchLink As Integer) As Boolean
			Dim Success As Boolean = True

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_DeleteSearchLink", objCN)

				cm.CommandType = CommandType.StoredProcedure

				' set all the parameters for the command object
				Dim pLink As New SqlParameter("@IDSearchLink", SqlDbType.Int, 4)
				pLink.Value = IDSearchLink
				cm.Parameters.Add(pLink)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Success = False
			End Try

			Return success
		End Function

		''' <summary>
		''' Same counting rules: -1 for Nothing, and otherwise the number of dirty links saved with
		''' a positive ID.
		''' </summary>
		Public Function SaveAllSearchLink(ByRef objSearchLink() As SearchLink) As Integer
			If objSearchLink Is Nothing Then Return -1

			Dim SearchLink As SearchLink
			Dim iCount As Integer = 0

			Try
				For Each SearchLink In objSearchLink
					If SearchLink.IsDirty Then
						' A link that fails to save returns 0 and is skipped in the count.
						If SaveSearchLink(SearchLink) > 0 Then iCount += 1
					End If
				Next
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
			End Try

			Return iCount
		End Function

		''' <summary>
		''' Copies the first matching row into a new SearchLink. Links have five columns, fewer than
		''' the other types, and the method returns Nothing for no row or any error.
		''' </summary>
		Public Function GetSingleSearchLinkOBJ(ByVal IDSearchLink As Integer) As SearchLink
			Dim objSearchLink As SearchLink
			Dim dr As SqlDataReader

			Try
				'make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSingleSearchLink", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchLink As New SqlParameter("@IDSearchLink", SqlDbType.Int, 4)
				pIDSearchLink.Value = IDSearchLink
				cm.Parameters.Add(pIDSearchLink)

				objCN.Open()

				Try
					dr = ExecuteReaderOrClose(cm)
					If Not dr Is Nothing Then
						If dr.Read Then

							objSearchLink = New SearchLink

							objSearchLink.IDSearchLink = dr("IDSearchLink")
							objSearchLink.CreatedDate = dr("CreatedDate")
							objSearchLink.CreatedByUsersID = dr("CreatedByUsersID")
							objSearchLink.Release = dr("Release")
							objSearchLink.LastUpdated = dr("LastUpdated")

						End If
					End If

				Finally
					' The reader is closed before any error propagates to the outer catch.
					If Not dr Is Nothing Then dr.Close()
				End Try

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				objSearchLink = Nothing
			End Try

			Return objSearchLink
		End Function

		''' <summary>
		''' DataSet form of the single-link lookup; on failure it returns one empty table named
		''' blank.
		''' </summary>
		Public Function GetSingleSearchLinkDS(ByVal IDSearchLink As Integer) As DataSet
			Try

				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim da As New SqlDataAdapter("lgk_GetSingleSearchLink", objCN)

				da.SelectCommand.CommandType = CommandType.StoredProcedure
				Dim pIDSearchLink As New SqlParameter("@IDSearchLink", SqlDbType.Int, 4)
				pIDSearchLink.Value = IDSearchLink
				da.SelectCommand.Parameters.Add(pIDSearchLink)
				'initialize the dataset
				Dim ds As New DataSet
				' fill the data set
				da.Fill(ds)
				'close cn
				objCN.Close()
				'return the dataset
				Return (ds)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Dim ds As New DataSet
				ds.Tables.Add(New DataTable("blank"))
				Return (ds)
			End Try
		End Function

		''' <summary>
		''' Inserts or updates one link and returns its ID, or 0 when nothing was saved.
		''' </summary>
		Public Function SaveSearchLink(ByRef objSearchLink As SearchLink) As Integer
			Dim Id As Integer = 0

			If objSearchLink Is Nothing Then Return Id

			Try

				' Example: ID 0 inserts, and the returned ID, say 5, is written back. ID 5 updates
				' and returns 5 only if the update succeeds.
				If objSearchLink.IDSearchLink <= 0 Then
					' we add a new record, but we need to update it as well
					Id = AddSearchLink(objSearchLink.CreatedDate, objSearchLink.CreatedByUsersID, objSearchLink.Release)
					objSearchLink.IDSearchLink = Id
				Else
					' we update the record
					If UpdateSearchLink(objSearchLink.IDSearchLink, objSearchLink.CreatedDate, objSearchLink.CreatedByUsersID, objSearchLink.Release) Then
						Id = objSearchLink.IDSearchLink
					End If

				End If

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			End Try

			Return Id
		End Function

		''' <summary>
		''' Builds a SearchLink array from GetSearchLinkDS. It returns Nothing for no rows or on
		''' failure.
		''' </summary>
		Public Function GetSearchLinkOBJ() As SearchLink()
			Dim objSearchLink() As SearchLink
			Dim drv As DataRowView

			Try
				Dim ds As DataSet = GetSearchLinkDS()
				Dim dv As New DataView(ds.Tables(0))

				If dv.Count > 0 Then

					ReDim objSearchLink(dv.Count - 1)
					Dim i As Integer = 0
					For Each drv In dv
						' Five positional arguments; their order must match the SearchLink
						' constructor.
						objSearchLink(i) = New SearchLink(drv("IDSearchLink"), _
						drv("CreatedDate"), _
						drv("CreatedByUsersID"), _
						drv("Release"), _
						drv("LastUpdated"))
						i += 1
					Next
					Return objSearchLink

				Else

					Return Nothing

				End If

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Return Nothing
			Finally
			End Try
		End Function

		Public Function AddSearchLink(ByVal CreatedDate As Date, _
		ByVal CreatedByUsersID As Integer, _
		ByVal Release As Integer) As Integer
			Dim Id As Integer
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_AddSearchLink", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pID As New SqlParameter("@IDSearchLink", SqlDbType.Int, 4)
				pID.Direction = ParameterDirection.Output
				cm.Parameters.Add(pID)
				Dim pCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
				pCreatedDate.Value = CreatedDate
				cm.Parameters.Add(pCreatedDate)
				Dim pCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
				pCreatedByUsersID.Value = CreatedByUsersID
				cm.Parameters.Add(pCreatedByUsersID)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Value = Release
				cm.Parameters.Add(pRelease)
				Dim pLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				' Links are stamped with today's date only, like words, matches and pages.
				pLastUpdated.Value = Date.Today
				cm.Parameters.Add(pLastUpdated)

				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				' Read after execution. A NULL output fails the Integer conversion and yields 0
				' through the catch.
				Id = pID.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			Finally
			End Try

			Return Id
		End Function

		''' <summary>
		''' Rewrites the creation date, creator and Release of one link by ID and resets the stamp
		''' to today. It returns False only when the call throws.
		''' </summary>
		Public Function UpdateSearchLink(ByVal IDSearchLink As Integer, _
		ByVal CreatedDate As Date, _
		ByVal CreatedByUsersID As Integer, _
		ByVal Release As Integer) As Boolean
			Dim Success As Boolean = True
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_UpdateSearchLink", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchLink As New SqlParameter("@IDSearchLink", SqlDbType.Int, 4)
				pIDSearchLink.Value = IDSearchLink
				cm.Parameters.Add(pIDSearchLink)
				Dim pCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
				pCreatedDate.Value = CreatedDate
				cm.Parameters.Add(pCreatedDate)
				Dim pCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
				pCreatedByUsersID.Value = CreatedByUsersID
				cm.Parameters.Add(pCreatedByUsersID)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Value = Release
				cm.Parameters.Add(pRelease)
				Dim pLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				pLastUpdated.Value = Date.Today
				cm.Parameters.Add(pLastUpdated)

				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Success = False
			End Try

			Return Success
		End Function

		''' <summary>
		''' Returns the Release value from lgk_FlipSearchLinkRelease's output parameter, or 0 on
		''' failure.
		''' </summary>
		Public Function FlipSearchLinkRelease(ByVal IDSearchLink As Integer) As Integer
			Dim Rel As Integer

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_FlipSearchLinkRelease", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchLink As New SqlParameter("@IDSearchLink", SqlDbType.Int, 4)
				pIDSearchLink.Value = IDSearchLink
				cm.Parameters.Add(pIDSearchLink)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Direction = ParameterDirection.Output
				cm.Parameters.Add(pRelease)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				Rel = pRelease.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Rel = 0
			End Try

			Return Rel
		End Function

		Public Function CopySearchLink(ByVal IDSearchLink As Integer) As Integer
			Dim Id As Integer

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_CopySearchLink", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchLink As New SqlParameter("@IDSearchLink", SqlDbType.Int, 4)
				pIDSearchLink.Value = IDSearchLink
				cm.Parameters.Add(pIDSearchLink)
				Dim pID As New SqlParameter("@New_IDSearchLink", SqlDbType.Int, 4)
				pID.Direction = ParameterDirection.Output
				cm.Parameters.Add(pID)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				Id = pID.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			Finally
			End Try

			Return Id
		End Function

		''' <summary>
		''' Open reader over all links; the caller closes it and checks for Nothing.
		''' </summary>
		Public Function GetSearchLinkSR() As SqlDataReader
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSearchLink", objCN)

				cm.CommandType = CommandType.StoredProcedure
				' open the connection
				objCN.Open()
				' obtain a data reader
				Dim dr As SqlDataReader = ExecuteReaderOrClose(cm)
				' return reader
				Return dr

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return (Nothing)
			End Try
		End Function

		''' <summary>
		''' All links in a DataSet; GetSearchLinkOBJ reads the first table.
		''' </summary>
		Public Function GetSearchLinkDS() As DataSet
			Try

				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim da As New SqlDataAdapter("lgk_GetSearchLink", objCN)

				da.SelectCommand.CommandType = CommandType.StoredProcedure
				'initialize the dataset
				Dim ds As New DataSet
				' fill the data set
				da.Fill(ds)
				'close cn
				objCN.Close()
				'return the dataset
				Return (ds)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Dim ds As New DataSet
				ds.Tables.Add(New DataTable("blank"))
				Return (ds)
			End Try
		End Function

		''' <summary>
		''' Reader form of the single-link lookup; the caller must close it and handle Nothing.
		''' </summary>
		Public Function GetSingleSearchLink(ByVal IDSearchLink As Integer) As SqlDataReader
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSingleSearchLink", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchLink As New SqlParameter("@IDSearchLink", SqlDbType.Int, 4)
				pIDSearchLink.Value = IDSearchLink
				cm.Parameters.Add(pIDSearchLink)
				' open the connection
				objCN.Open()
				' obtain a data reader
				Dim dr As SqlDataReader = ExecuteReaderOrClose(cm)
				' return reader
				Return (dr)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return (Nothing)
			End Try
		End Function

		''' <summary>
		''' Deletes one match by ID. It returns True unless the call throws.
		''' </summary>
		Public Function DeleteSearchMatch(ByVal IDSearchMatch As Integer) As Boolean
			Dim Success As Boolean = True

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_DeleteSearchMatch", objCN)

				cm.CommandType = CommandType.StoredProcedure

				' set all the parameters for the command object
				Dim pMatch As New SqlParameter("@IDSearchMatch", SqlDbType.Int, 4)
				pMatch.Value = IDSearchMatch
				cm.Parameters.Add(pMatch)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Success = False
			End Try

			Return Success
		End Function

		''' <summary>
		''' Same counting rules as the other SaveAll methods, applied to matches.
		''' </summary>
		Public Function SaveAllSearchMatch(ByRef objSearchMatch() As SearchMatch) As Integer
			If objSearchMatch Is Nothing Then Return -1

			Dim SearchMatch As SearchMatch
			Dim iCount As Integer = 0

			Try
				For Each SearchMatch In objSearchMatch
					If SearchMatch.IsDirty Then
						' A failed match save returns 0 and is left out of the count.
						If SaveSearchMatch(SearchMatch) > 0 Then iCount += 1
					End If
				Next
			Catch ex As Exception
				' As in the other SaveAll methods, this catch consults ThrowErrors before calling
				' RaiseError or publishing, and the count so far is returned.
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
			End Try

			Return iCount
		End Function

		''' <summary>
		''' Copies the first matching row into a new SearchMatch. Matches carry the widest row in
		''' this class, 19 columns, and the method returns Nothing for no row or any error.
		''' </summary>
		Public Function GetSingleSearchMatchOBJ(ByVal IDSearchMatch As Integer) As SearchMatch
			Dim objSearchMatch As SearchMatch
			Dim dr As SqlDataReader

			Try
				'make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSingleSearchMatch", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchMatch As New SqlParameter("@IDSearchMatch", SqlDbType.Int, 4)
				pIDSearchMatch.Value = IDSearchMatch
				cm.Parameters.Add(pIDSearchMatch)

				objCN.Open()

				Try
					dr = ExecuteReaderOrClose(cm)
					If Not dr Is Nothing Then
						If dr.Read Then

							objSearchMatch = New SearchMatch

							objSearchMatch.IDSearchMatch = dr("IDSearchMatch")
							objSearchMatch.CreatedDate = dr("CreatedDate")
							objSearchMatch.SearchLinkID = dr("SearchLinkID")
							objSearchMatch.Title = dr("Title")
							objSearchMatch.Description = dr("Description")
							objSearchMatch.LastUpdated = dr("LastUpdated")
							' Internal is written to the database as a Bit; it is read back here
							' through the same late-bound conversion as the other columns.
							objSearchMatch.Internal = dr("Internal")
							objSearchMatch.TabID = dr("TabID")
							objSearchMatch.ElementsID = dr("ElementsID")
							objSearchMatch.PortalID = dr("PortalID")
							objSearchMatch.AppendVars = dr("AppendVars")
							objSearchMatch.URL = dr("URL")
							objSearchMatch.searchType = dr("searchType")
							objSearchMatch.searchItemID = dr("searchItemID")
							objSearchMatch.Validity = dr("Validity")
							objSearchMatch.Sort = dr("Sort")
							objSearchMatch.Release = dr("Release")
							objSearchMatch.AuthorizedRoles = dr("AuthorizedRoles")
							objSearchMatch.MatchTypeID = dr("MatchTypeID")

						End If
					End If

				Finally
					' The reader is closed before any error from the long column copy reaches the
					' outer catch.
					If Not dr Is Nothing Then dr.Close()
				End Try

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				objSearchMatch = Nothing
			End Try

			Return objSearchMatch
		End Function

		''' <summary>
		''' DataSet form of the single-match lookup; on failure it returns one empty table named
		''' blank.
		''' </summary>
		Public Function GetSingleSearchMatchDS(ByVal IDSearchMatch As Integer) As DataSet
			Try

				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim da As New SqlDataAdapter("lgk_GetSingleSearchMatch", objCN)

				da.SelectCommand.CommandType = CommandType.StoredProcedure
				Dim pIDSearchMatch As New SqlParameter("@IDSearchMatch", SqlDbType.Int, 4)
				pIDSearchMatch.Value = IDSearchMatch
				da.SelectCommand.Parameters.Add(pIDSearchMatch)
				'initialize the dataset
				Dim ds As New DataSet
				' fill the data set
				da.Fill(ds)
				'close cn
				objCN.Close()
				'return the dataset
				Return (ds)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Dim ds As New DataSet
				ds.Tables.Add(New DataTable("blank"))
				Return (ds)
			End Try
		End Function

		''' <summary>
		''' Inserts or updates one match and returns its ID, or 0 when nothing was saved.
		''' </summary>
		Public Function SaveSearchMatch(ByRef objSearchMatch As SearchMatch) As Integer
			Dim Id As Integer = 0

			If objSearchMatch Is Nothing Then Return Id

			Try

				' Example: ID 0 sends all 17 data fields to AddSearchMatch, and the new ID, say
				' 99, is stored on the object. ID 99 sends the ID plus the same 17 fields to
				' UpdateSearchMatch and returns 99 on success.
				If objSearchMatch.IDSearchMatch <= 0 Then
					' we add a new record, but we need to update it as well
					Id = AddSearchMatch(objSearchMatch.CreatedDate, objSearchMatch.SearchLinkID, objSearchMatch.Title, objSearchMatch.Description, objSearchMatch.Internal, objSearchMatch.TabID, objSearchMatch.ElementsID, objSearchMatch.PortalID, objSearchMatch.AppendVars, objSearchMatch.URL, objSearchMatch.searchType, objSearchMatch.searchItemID, objSearchMatch.Validity, objSearchMatch.Sort, objSearchMatch.Release, objSearchMatch.AuthorizedRoles, objSearchMatch.MatchTypeID)
					objSearchMatch.IDSearchMatch = Id
				Else
					' we update the record
					If UpdateSearchMatch(objSearchMatch.IDSearchMatch, objSearchMatch.CreatedDate, objSearchMatch.SearchLinkID, objSearchMatch.Title, objSearchMatch.Description, objSearchMatch.Internal, objSearchMatch.TabID, objSearchMatch.ElementsID, objSearchMatch.PortalID, objSearchMatch.AppendVars, objSearchMatch.URL, objSearchMatch.searchType, objSearchMatch.searchItemID, objSearchMatch.Validity, objSearchMatch.Sort, objSearchMatch.Release, objSearchMatch.AuthorizedRoles, objSearchMatch.MatchTypeID) Then
						Id = objSearchMatch.IDSearchMatch
					End If

				End If

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			End Try

			Return Id
		End Function

		''' <summary>
		''' PortalID defaults to -1 and is passed unchanged to GetSearchMatchDS; how -1 filters is
		''' decided by lgk_GetSearchMatch.
		''' </summary>
		Public Function GetSearchMatchOBJ(Optional ByVal PortalID As Integer = -1) As SearchMatch()
			Dim objSearchMatch() As SearchMatch
			Dim drv As DataRowView

			Try
				' The DataSet method returns a one-table DataSet on failure, so an error there
				' shows up here as zero rows and a Nothing result.
				Dim ds As DataSet = GetSearchMatchDS(PortalID)
				Dim dv As New DataView(ds.Tables(0))

				If dv.Count > 0 Then

					ReDim objSearchMatch(dv.Count - 1)
					Dim i As Integer = 0
					For Each drv In dv
						' Nineteen positional arguments. Their order must match the SearchMatch
						' constructor, with LastUpdated sixth rather than last.
						objSearchMatch(i) = New SearchMatch(drv("IDSearchMatch"), _
						drv("CreatedDate"), _
						drv("SearchLinkID"), _
						drv("Title"), _
						drv("Description"), _
						drv("LastUpdated"), _
						drv("Internal"), _
						drv("TabID"), _
						drv("ElementsID"), _
						drv("PortalID"), _
						drv("AppendVars"), _
						drv("URL"), _
						drv("searchType"), _
						drv("searchItemID"), _
						drv("Validity"), _
						drv("Sort"), _
						drv("Release"), _
						drv("AuthorizedRoles"), _
						drv("MatchTypeID"))
						i += 1
					Next
					Return objSearchMatch

				Else

					Return Nothing

				End If

			Catch ex As Exception
				' RaiseError is called when ThrowErrors is set, the error is published otherwise,
				' and Nothing is returned.
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Return Nothing
			Finally
			End Try
		End Function

		Public Function AddSearchMatch(ByVal CreatedDate As Date, _
		ByVal SearchLinkID As Integer, _
		ByVal Title As String, _
		ByVal Description As String, _
		ByVal Internal As Boolean, _
		ByVal TabID As Integer, _
		ByVal ElementsID As Integer, _
		ByVal PortalID As Integer, _
		ByVal AppendVars As String, _
		ByVal URL As String, _
		ByVal searchType As Integer, _
		ByVal searchItemID As Integer, _
		ByVal Validity As Integer, _
		ByVal Sort As Integer, _
		ByVal Release As Integer, _
		ByVal AuthorizedRoles As String, _
		ByVal MatchTypeID As Integer) As Integer
			Dim Id As Integer
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_AddSearchMatch", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pID As New SqlParameter("@IDSearchMatch", SqlDbType.Int, 4)
				pID.Direction = ParameterDirection.Output
				cm.Parameters.Add(pID)
				Dim pCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
				pCreatedDate.Value = CreatedDate
				cm.Parameters.Add(pCreatedDate)
				Dim pSearchLinkID As New SqlParameter("@SearchLinkID", SqlDbType.Int, 4)
				pSearchLinkID.Value = SearchLinkID
				cm.Parameters.Add(pSearchLinkID)
				' String sizes are fixed per parameter: Title and AppendVars 150, URL 400,
				' Description and AuthorizedRoles 500. Longer values are cut to that many
				' characters when sent.
				Dim pTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
				pTitle.Value = Title
				cm.Parameters.Add(pTitle)
				Dim pDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 500)
				pDescription.Value = Description
				cm.Parameters.Add(pDescription)
				Dim pLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				' Stamped with today's date only; the caller supplies no LastUpdated.
				pLastUpdated.Value = Date.Today
				cm.Parameters.Add(pLastUpdated)
				Dim pInternal As New SqlParameter("@Internal", SqlDbType.Bit, 1)
				' CInt of a Boolean gives -1 for True in VB, so Abs maps True to 1 and False to 0
				' before the value goes into the Bit parameter.
				pInternal.Value = System.Math.Abs(CInt(Internal))
				cm.Parameters.Add(pInternal)
				Dim pTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
				pTabID.Value = TabID
				cm.Parameters.Add(pTabID)
				Dim pElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
				pElementsID.Value = ElementsID
				cm.Parameters.Add(pElementsID)
				Dim pPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
				pPortalID.Value = PortalID
				cm.Parameters.Add(pPortalID)
				Dim pAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
				pAppendVars.Value = AppendVars
				cm.Parameters.Add(pAppendVars)
				Dim pURL As New SqlParameter("@URL", SqlDbType.NVarChar, 400)
				pURL.Value = URL
				cm.Parameters.Add(pURL)
				Dim psearchType As New SqlParameter("@searchType", SqlDbType.Int, 4)
				psearchType.Value = searchType
				cm.Parameters.Add(psearchType)
				Dim psearchItemID As New SqlParameter("@searchItemID", SqlDbType.Int, 4)
				psearchItemID.Value = searchItemID
				cm.Parameters.Add(psearchItemID)
				Dim pValidity As New SqlParameter("@Validity", SqlDbType.Int, 4)
				pValidity.Value = Validity
				cm.Parameters.Add(pValidity)
				Dim pSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
				pSort.Value = Sort
				cm.Parameters.Add(pSort)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Value = Release
				cm.Parameters.Add(pRelease)
				Dim pAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
				pAuthorizedRoles.Value = AuthorizedRoles
				cm.Parameters.Add(pAuthorizedRoles)
				Dim pMatchTypeID As New SqlParameter("@MatchTypeID", SqlDbType.Int, 4)
				pMatchTypeID.Value = MatchTypeID
				cm.Parameters.Add(pMatchTypeID)

				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				' Read after execution. A NULL output ends in the catch with Id 0.
				Id = pID.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			Finally
			End Try

			Return Id
		End Function

		''' <summary>
		''' Rewrites every field of one match by ID. It uses the same sizes, the same Bit mapping
		''' for Internal and a stamp reset to today, and returns False only when the call throws.
		''' </summary>
		Public Function UpdateSearchMatch(ByVal IDSearchMatch As Integer, _
		ByVal CreatedDate As Date, _
		ByVal SearchLinkID As Integer, _
		ByVal Title As String, _
		ByVal Description As String, _
		ByVal Internal As Boolean, _
		ByVal TabID As Integer, _
		ByVal ElementsID As Integer, _
		ByVal PortalID As Integer, _
		ByVal AppendVars As String, _
		ByVal URL As String, _
		ByVal searchType As Integer, _
		ByVal searchItemID As Integer, _
		ByVal Validity As Integer, _
		ByVal Sort As Integer, _
		ByVal Release As Integer, _
		ByVal AuthorizedRoles As String, _
		ByVal MatchTypeID As Integer) As Boolean
			Dim Success As Boolean = True
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_UpdateSearchMatch", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchMatch As New SqlParameter("@IDSearchMatch", SqlDbType.Int, 4)
				pIDSearchMatch.Value = IDSearchMatch
				cm.Parameters.Add(pIDSearchMatch)
				Dim pCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
				pCreatedDate.Value = CreatedDate
				cm.Parameters.Add(pCreatedDate)
				Dim pSearchLinkID As New SqlParameter("@SearchLinkID", SqlDbType.Int, 4)
				pSearchLinkID.Value = SearchLinkID
				cm.Parameters.Add(pSearchLinkID)
				Dim pTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
				pTitle.Value = Title
				cm.Parameters.Add(pTitle)
				Dim pDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 500)
				pDescription.Value = Description
				cm.Parameters.Add(pDescription)
				Dim pLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				pLastUpdated.Value = Date.Today
				cm.Parameters.Add(pLastUpdated)
				Dim pInternal As New SqlParameter("@Internal", SqlDbType.Bit, 1)
				' True becomes Abs(-1) = 1 and False becomes 0, the same mapping as in
				' AddSearchMatch.
				pInternal.Value = System.Math.Abs(CInt(Internal))
				cm.Parameters.Add(pInternal)
				Dim pTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
				pTabID.Value = TabID
				cm.Parameters.Add(pTabID)
				Dim pElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
				pElementsID.Value = ElementsID
				cm.Parameters.Add(pElementsID)
				Dim pPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
				pPortalID.Value = PortalID
				cm.Parameters.Add(pPortalID)
				Dim pAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
				pAppendVars.Value = AppendVars
				cm.Parameters.Add(pAppendVars)
				Dim pURL As New SqlParameter("@URL", SqlDbType.NVarChar, 400)
				pURL.Value = URL
				cm.Parameters.Add(pURL)
				Dim psearchType As New SqlParameter("@searchType", SqlDbType.Int, 4)
				psearchType.Value = searchType
				cm.Parameters.Add(psearchType)
				Dim psearchItemID As New SqlParameter("@searchItemID", SqlDbType.Int, 4)
				psearchItemID.Value = searchItemID
				cm.Parameters.Add(psearchItemID)
				Dim pValidity As New SqlParameter("@Validity", SqlDbType.Int, 4)
				pValidity.Value = Validity
				cm.Parameters.Add(pValidity)
				Dim pSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
				pSort.Value = Sort
				cm.Parameters.Add(pSort)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Value = Release
				cm.Parameters.Add(pRelease)
				Dim pAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
				pAuthorizedRoles.Value = AuthorizedRoles
				cm.Parameters.Add(pAuthorizedRoles)
				Dim pMatchTypeID As New SqlParameter("@MatchTypeID", SqlDbType.Int, 4)
				pMatchTypeID.Value = MatchTypeID
				cm.Parameters.Add(pMatchTypeID)

				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Success = False
			End Try

			Return Success
		End Function

		''' <summary>
		''' Returns the Release value from lgk_FlipSearchMatchRelease's output parameter, or 0 on
		''' failure.
		''' </summary>
		Public Function FlipSearchMatchRelease(ByVal IDSearchMatch As Integer) As Integer
			Dim Rel As Integer

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_FlipSearchMatchRelease", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchMatch As New SqlParameter("@IDSearchMatch", SqlDbType.Int, 4)
				pIDSearchMatch.Value = IDSearchMatch
				cm.Parameters.Add(pIDSearchMatch)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Direction = ParameterDirection.Output
				cm.Parameters.Add(pRelease)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				Rel = pRelease.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Rel = 0
			End Try

			Return Rel
		End Function

		Public Function CopySearchMatch(ByVal IDSearchMatch As Integer) As Integer
			Dim Id As Integer

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_CopySearchMatch", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchMatch As New SqlParameter("@IDSearchMatch", SqlDbType.Int, 4)
				pIDSearchMatch.Value = IDSearchMatch
				cm.Parameters.Add(pIDSearchMatch)
				Dim pID As New SqlParameter("@New_IDSearchMatch", SqlDbType.Int, 4)
				pID.Direction = ParameterDirection.Output
				cm.Parameters.Add(pID)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				Id = pID.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			Finally
			End Try

			Return Id
		End Function

		''' <summary>
		''' Open reader over the matches lgk_GetSearchMatch returns for PortalID, default -1. The
		''' caller closes it and checks for Nothing.
		''' </summary>
		Public Function GetSearchMatchSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSearchMatch", objCN)

				cm.CommandType = CommandType.StoredProcedure
				' Unlike the other list readers, this one always sends a parameter, so the
				' procedure receives -1 when no portal is given.
				Dim pPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
				pPortalID.Value = PortalID
				cm.Parameters.Add(pPortalID)
				' open the connection
				objCN.Open()
				' obtain a data reader
				Dim dr As SqlDataReader = ExecuteReaderOrClose(cm)
				' return reader
				Return dr

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return (Nothing)
			End Try
		End Function

		''' <summary>
		''' DataSet of matches for PortalID, default -1. GetSearchMatchOBJ passes its own PortalID
		''' through to this method.
		''' </summary>
		Public Function GetSearchMatchDS(Optional ByVal PortalID As Integer = -1) As DataSet
			Try

				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim da As New SqlDataAdapter("lgk_GetSearchMatch", objCN)

				da.SelectCommand.CommandType = CommandType.StoredProcedure
				Dim pPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
				pPortalID.Value = PortalID
				da.SelectCommand.Parameters.Add(pPortalID)
				'initialize the dataset
				Dim ds As New DataSet
				' fill the data set
				da.Fill(ds)
				'close cn
				objCN.Close()
				'return the dataset
				Return (ds)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Dim ds As New DataSet
				ds.Tables.Add(New DataTable("blank"))
				Return (ds)
			End Try
		End Function

		''' <summary>
		''' Single-match reader by ID. No PortalID is sent, unlike the list forms.
		''' </summary>
		Public Function GetSingleSearchMatch(ByVal IDSearchMatch As Integer) As SqlDataReader
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSingleSearchMatch", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchMatch As New SqlParameter("@IDSearchMatch", SqlDbType.Int, 4)
				pIDSearchMatch.Value = IDSearchMatch
				cm.Parameters.Add(pIDSearchMatch)
				' open the connection
				objCN.Open()
				' obtain a data reader
				Dim dr As SqlDataReader = ExecuteReaderOrClose(cm)
				' return reader
				Return (dr)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return (Nothing)
			End Try
		End Function

		''' <summary>
		''' Deletes one page by ID. It returns True unless the call throws.
		''' </summary>
		Public Function DeleteSearchPage(ByVal IDSearchPage As Integer) As Boolean
			Dim Success As Boolean = True

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_DeleteSearchPage", objCN)

				cm.CommandType = CommandType.StoredProcedure

				' set all the parameters for the command object
				Dim pPage As New SqlParameter("@IDSearchPage", SqlDbType.Int, 4)
				pPage.Value = IDSearchPage
				cm.Parameters.Add(pPage)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Success = False
			End Try

			Return Success
		End Function

		''' <summary>
		''' Same counting rules as the other SaveAll methods, applied to pages.
		''' </summary>
		Public Function SaveAllSearchPage(ByRef objSearchPage() As SearchPage) As Integer
			If objSearchPage Is Nothing Then Return -1

			Dim SearchPage As SearchPage
			Dim iCount As Integer = 0

			Try
				For Each SearchPage In objSearchPage
					If SearchPage.IsDirty Then
						' A failed page save returns 0 and is not counted.
						If SaveSearchPage(SearchPage) > 0 Then iCount += 1
					End If
				Next
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
			End Try

			Return iCount
		End Function

		''' <summary>
		''' Copies the first matching row into a new SearchPage. It returns Nothing for no row or
		''' any error.
		''' </summary>
		Public Function GetSingleSearchPageOBJ(ByVal IDSearchPage As Integer) As SearchPage
			Dim objSearchPage As SearchPage
			Dim dr As SqlDataReader

			Try
				'make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSingleSearchPage", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchPage As New SqlParameter("@IDSearchPage", SqlDbType.Int, 4)
				pIDSearchPage.Value = IDSearchPage
				cm.Parameters.Add(pIDSearchPage)

				objCN.Open()

				Try
					dr = ExecuteReaderOrClose(cm)
					If Not dr Is Nothing Then
						If dr.Read Then

							objSearchPage = New SearchPage

							objSearchPage.IDSearchPage = dr("IDSearchPage")
							objSearchPage.CreatedDate = dr("CreatedDate")
							objSearchPage.PathQuery = dr("PathQuery")
							objSearchPage.ElementsID = dr("ElementsID")
							objSearchPage.PageTime = dr("PageTime")
							objSearchPage.AuthorizedRoles = dr("AuthorizedRoles")
							' LastChecked is a separate date from LastUpdated. It is carried
							' through saves as the caller sets it, whereas LastUpdated is
							' restamped on every write.
							objSearchPage.LastChecked = dr("LastChecked")
							objSearchPage.Release = dr("Release")
							objSearchPage.LastUpdated = dr("LastUpdated")

						End If
					End If

				Finally
					' The reader is closed before any error from the copy reaches the outer catch.
					If Not dr Is Nothing Then dr.Close()
				End Try

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				objSearchPage = Nothing
			End Try

			Return objSearchPage
		End Function

		''' <summary>
		''' DataSet form of the single-page lookup; on failure it returns one empty table named
		''' blank.
		''' </summary>
		Public Function GetSingleSearchPageDS(ByVal IDSearchPage As Integer) As DataSet
			Try

				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim da As New SqlDataAdapter("lgk_GetSingleSearchPage", objCN)

				da.SelectCommand.CommandType = CommandType.StoredProcedure
				Dim pIDSearchPage As New SqlParameter("@IDSearchPage", SqlDbType.Int, 4)
				pIDSearchPage.Value = IDSearchPage
				da.SelectCommand.Parameters.Add(pIDSearchPage)
				'initialize the dataset
				Dim ds As New DataSet
				' fill the data set
				da.Fill(ds)
				'close cn
				objCN.Close()
				'return the dataset
				Return (ds)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Dim ds As New DataSet
				ds.Tables.Add(New DataTable("blank"))
				Return (ds)
			End Try
		End Function

		''' <summary>
		''' Inserts or updates one page and returns its ID, or 0 when nothing was saved.
		''' </summary>
		Public Function SaveSearchPage(ByRef objSearchPage As SearchPage) As Integer
			Dim Id As Integer = 0

			If objSearchPage Is Nothing Then Return Id

			Try

				' Example: ID 0 inserts, and the new ID, say 14, is written back. ID 14 updates
				' and returns 14 on success.
				If objSearchPage.IDSearchPage <= 0 Then
					' we add a new record, but we need to update it as well
					Id = AddSearchPage(objSearchPage.CreatedDate, objSearchPage.PathQuery, objSearchPage.ElementsID, objSearchPage.PageTime, objSearchPage.AuthorizedRoles, objSearchPage.LastChecked, objSearchPage.Release)
					objSearchPage.IDSearchPage = Id
				Else
					' we update the record
					If UpdateSearchPage(objSearchPage.IDSearchPage, objSearchPage.CreatedDate, objSearchPage.PathQuery, objSearchPage.ElementsID, objSearchPage.PageTime, objSearchPage.AuthorizedRoles, objSearchPage.LastChecked, objSearchPage.Release) Then
						Id = objSearchPage.IDSearchPage
					End If

				End If

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			End Try

			Return Id
		End Function

		''' <summary>
		''' Builds a SearchPage array from GetSearchPageDS. It returns Nothing for zero rows or on
		''' failure.
		''' </summary>
		Public Function GetSearchPageOBJ() As SearchPage()
			Dim objSearchPage() As SearchPage
			Dim drv As DataRowView

			Try
				Dim ds As DataSet = GetSearchPageDS()
				Dim dv As New DataView(ds.Tables(0))

				If dv.Count > 0 Then

					ReDim objSearchPage(dv.Count - 1)
					Dim i As Integer = 0
					For Each drv In dv
						' Nine positional arguments; their order must match the SearchPage
						' constructor.
						objSearchPage(i) = New SearchPage(drv("IDSearchPage"), _
						drv("CreatedDate"), _
						drv("PathQuery"), _
						drv("ElementsID"), _
						drv("PageTime"), _
						drv("AuthorizedRoles"), _
						drv("LastChecked"), _
						drv("Release"), _
						drv("LastUpdated"))
						i += 1
					Next
					Return objSearchPage

				Else

					Return Nothing

				End If

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Return Nothing
			Finally
			End Try
		End Function

		Public Function AddSearchPage(ByVal CreatedDate As Date, _
		ByVal PathQuery As String, _
		ByVal ElementsID As Integer, _
		ByVal PageTime As Integer, _
		ByVal AuthorizedRoles As String, _
		ByVal LastChecked As Date, _
		ByVal Release As Integer) As Integer
			Dim Id As Integer
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_AddSearchPage", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pID As New SqlParameter("@IDSearchPage", SqlDbType.Int, 4)
				pID.Direction = ParameterDirection.Output
				cm.Parameters.Add(pID)
				Dim pCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
				pCreatedDate.Value = CreatedDate
				cm.Parameters.Add(pCreatedDate)
				' PathQuery is cut to 400 characters and AuthorizedRoles to 500 when sent.
				Dim pPathQuery As New SqlParameter("@PathQuery", SqlDbType.NVarChar, 400)
				pPathQuery.Value = PathQuery
				cm.Parameters.Add(pPathQuery)
				Dim pElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
				pElementsID.Value = ElementsID
				cm.Parameters.Add(pElementsID)
				Dim pPageTime As New SqlParameter("@PageTime", SqlDbType.Int, 4)
				pPageTime.Value = PageTime
				cm.Parameters.Add(pPageTime)
				Dim pAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
				pAuthorizedRoles.Value = AuthorizedRoles
				cm.Parameters.Add(pAuthorizedRoles)
				' LastChecked comes from the caller, while LastUpdated below is always today's
				' date.
				Dim pLastChecked As New SqlParameter("@LastChecked", SqlDbType.DateTime, 8)
				pLastChecked.Value = LastChecked
				cm.Parameters.Add(pLastChecked)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Value = Release
				cm.Parameters.Add(pRelease)
				Dim pLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				pLastUpdated.Value = Date.Today
				cm.Parameters.Add(pLastUpdated)

				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				' Read after execution. A NULL output fails the Integer conversion and the catch
				' returns 0.
				Id = pID.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			Finally
			End Try

			Return Id
		End Function

		''' <summary>
		''' Rewrites every field of one page by ID, including the caller's LastChecked, and resets
		''' LastUpdated to today. It returns False only when the call throws.
		''' </summary>
		Public Function UpdateSearchPage(ByVal IDSearchPage As Integer, _
		ByVal CreatedDate As Date, _
		ByVal PathQuery As String, _
		ByVal ElementsID As Integer, _
		ByVal PageTime As Integer, _
		ByVal AuthorizedRoles As String, _
		ByVal LastChecked As Date, _
		ByVal Release As Integer) As Boolean
			Dim Success As Boolean = True
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_UpdateSearchPage", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchPage As New SqlParameter("@IDSearchPage", SqlDbType.Int, 4)
				pIDSearchPage.Value = IDSearchPage
				cm.Parameters.Add(pIDSearchPage)
				Dim pCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
				pCreatedDate.Value = CreatedDate
				cm.Parameters.Add(pCreatedDate)
				Dim pPathQuery As New SqlParameter("@PathQuery", SqlDbType.NVarChar, 400)
				pPathQuery.Value = PathQuery
				cm.Parameters.Add(pPathQuery)
				Dim pElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
				pElementsID.Value = ElementsID
				cm.Parameters.Add(pElementsID)
				Dim pPageTime As New SqlParameter("@PageTime", SqlDbType.Int, 4)
				pPageTime.Value = PageTime
				cm.Parameters.Add(pPageTime)
				Dim pAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
				pAuthorizedRoles.Value = AuthorizedRoles
				cm.Parameters.Add(pAuthorizedRoles)
				Dim pLastChecked As New SqlParameter("@LastChecked", SqlDbType.DateTime, 8)
				pLastChecked.Value = LastChecked
				cm.Parameters.Add(pLastChecked)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Value = Release
				cm.Parameters.Add(pRelease)
				Dim pLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				pLastUpdated.Value = Date.Today
				cm.Parameters.Add(pLastUpdated)

				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Success = False
			End Try

			Return Success
		End Function

		''' <summary>
		''' Returns the Release value from lgk_FlipSearchPageRelease's output parameter, or 0 on
		''' failure.
		''' </summary>
		Public Function FlipSearchPageRelease(ByVal IDSearchPage As Integer) As Integer
			Dim Rel As Integer

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_FlipSearchPageRelease", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchPage As New SqlParameter("@IDSearchPage", SqlDbType.Int, 4)
				pIDSearchPage.Value = IDSearchPage
				cm.Parameters.Add(pIDSearchPage)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Direction = ParameterDirection.Output
				cm.Parameters.Add(pRelease)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				Rel = pRelease.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Rel = 0
			End Try

			Return Rel
		End Function

		Public Function CopySearchPage(ByVal IDSearchPage As Integer) As Integer
			Dim Id As Integer

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_CopySearchPage", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchPage As New SqlParameter("@IDSearchPage", SqlDbType.Int, 4)
				pIDSearchPage.Value = IDSearchPage
				cm.Parameters.Add(pIDSearchPage)
				Dim pID As New SqlParameter("@New_IDSearchPage", SqlDbType.Int, 4)
				pID.Direction = ParameterDirection.Output
				cm.Parameters.Add(pID)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				Id = pID.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			Finally
			End Try

			Return Id
		End Function

		''' <summary>
		''' Open reader over all pages; the caller closes it and checks for Nothing.
		''' </summary>
		Public Function GetSearchPageSR() As SqlDataReader
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSearchPage", objCN)

				cm.CommandType = CommandType.StoredProcedure
				' open the connection
				objCN.Open()
				' obtain a data reader
				Dim dr As SqlDataReader = ExecuteReaderOrClose(cm)
				' return reader
				Return dr

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return (Nothing)
			End Try
		End Function

		''' <summary>
		''' All pages in a DataSet; GetSearchPageOBJ reads the first table.
		''' </summary>
		Public Function GetSearchPageDS() As DataSet
			Try

				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim da As New SqlDataAdapter("lgk_GetSearchPage", objCN)

				da.SelectCommand.CommandType = CommandType.StoredProcedure
				'initialize the dataset
				Dim ds As New DataSet
				' fill the data set
				da.Fill(ds)
				'close cn
				objCN.Close()
				'return the dataset
				Return (ds)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Dim ds As New DataSet
				ds.Tables.Add(New DataTable("blank"))
				Return (ds)
			End Try
		End Function

		''' <summary>
		''' Reader form of the single-page lookup; the caller must close it and handle Nothing.
		''' </summary>
		Public Function GetSingleSearchPage(ByVal IDSearchPage As Integer) As SqlDataReader
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSingleSearchPage", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchPage As New SqlParameter("@IDSearchPage", SqlDbType.Int, 4)
				pIDSearchPage.Value = IDSearchPage
				cm.Parameters.Add(pIDSearchPage)
				' open the connection
				objCN.Open()
				' obtain a data reader
				Dim dr As SqlDataReader = ExecuteReaderOrClose(cm)
				' return reader
				Return (dr)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return (Nothing)
			End Try
		End Function

		''' <summary>
		''' Deletes one pattern by ID. It returns True unless the call throws.
		''' </summary>
		Public Function DeleteSearchPattern(ByVal IDSearchPattern As Integer) As Boolean
			Dim Success As Boolean = True

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_DeleteSearchPattern", objCN)

				cm.CommandType = CommandType.StoredProcedure

				' set all the parameters for the command object
				Dim pIDSearchPattern As New SqlParameter("@IDSearchPattern", SqlDbType.Int, 4)
				pIDSearchPattern.Value = IDSearchPattern
				cm.Parameters.Add(pIDSearchPattern)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Success = False
			End Try

			Return Success
		End Function

		''' <summary>
		''' Same counting rules as the other SaveAll methods, applied to patterns.
		''' </summary>
		Public Function SaveAllSearchPattern(ByRef objSearchPattern() As SearchPattern) As Integer
			If objSearchPattern Is Nothing Then Return -1

			Dim SearchPattern As SearchPattern
			Dim iCount As Integer = 0

			Try
				For Each SearchPattern In objSearchPattern
					If SearchPattern.IsDirty Then
						' A failed pattern save returns 0 and is not counted.
						If SaveSearchPattern(SearchPattern) > 0 Then iCount += 1
					End If
				Next
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
			End Try

			Return iCount
		End Function

		''' <summary>
		''' Copies the first matching row into a new SearchPattern, which links a SearchLinkID to a
		''' SearchWordID. It returns Nothing for no row or any error.
		''' </summary>
		Public Function GetSingleSearchPatternOBJ(ByVal IDSearchPattern As Integer) As SearchPattern
			Dim objSearchPattern As SearchPattern
			Dim dr As SqlDataReader

			Try
				'make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSingleSearchPattern", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchPattern As New SqlParameter("@IDSearchPattern", SqlDbType.Int, 4)
				pIDSearchPattern.Value = IDSearchPattern
				cm.Parameters.Add(pIDSearchPattern)

				objCN.Open()

				Try
					dr = ExecuteReaderOrClose(cm)
					If Not dr Is Nothing Then
						If dr.Read Then

							objSearchPattern = New SearchPattern

							objSearchPattern.IDSearchPattern = dr("IDSearchPattern")
							objSearchPattern.SearchLinkID = dr("SearchLinkID")
							objSearchPattern.SearchWordID = dr("SearchWordID")
							objSearchPattern.Unity = dr("Unity")
							objSearchPattern.Sort = dr("Sort")
							objSearchPattern.Release = dr("Release")
							objSearchPattern.LastUpdated = dr("LastUpdated")

						End If
					End If

				Finally
					' The reader is closed before any error reaches the outer catch.
					If Not dr Is Nothing Then dr.Close()
				End Try

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				objSearchPattern = Nothing
			End Try

			Return objSearchPattern
		End Function

		''' <summary>
		''' DataSet form of the single-pattern lookup; on failure it returns one empty table named
		''' blank.
		''' </summary>
		Public Function GetSingleSearchPatternDS(ByVal IDSearchPattern As Integer) As DataSet
			Try

				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim da As New SqlDataAdapter("lgk_GetSingleSearchPattern", objCN)

				da.SelectCommand.CommandType = CommandType.StoredProcedure
				Dim pIDSearchPattern As New SqlParameter("@IDSearchPattern", SqlDbType.Int, 4)
				pIDSearchPattern.Value = IDSearchPattern
				da.SelectCommand.Parameters.Add(pIDSearchPattern)
				'initialize the dataset
				Dim ds As New DataSet
				' fill the data set
				da.Fill(ds)
				'close cn
				objCN.Close()
				'return the dataset
				Return (ds)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Dim ds As New DataSet
				ds.Tables.Add(New DataTable("blank"))
				Return (ds)
			End Try
		End Function

		''' <summary>
		''' Inserts or updates one pattern and returns its ID, or 0 when nothing was saved.
		''' </summary>
		Public Function SaveSearchPattern(ByRef objSearchPattern As SearchPattern) As Integer
			Dim Id As Integer = 0

			If objSearchPattern Is Nothing Then Return Id

			Try

				' Example: ID 0 inserts, and the new ID, say 402, is written back. ID 402 updates
				' and returns 402 on success.
				If objSearchPattern.IDSearchPattern <= 0 Then
					' we add a new record, but we need to update it as well
					Id = AddSearchPattern(objSearchPattern.SearchLinkID, objSearchPattern.SearchWordID, objSearchPattern.Unity, objSearchPattern.Sort, objSearchPattern.Release)
					objSearchPattern.IDSearchPattern = Id
				Else
					' we update the record
					If UpdateSearchPattern(objSearchPattern.IDSearchPattern, objSearchPattern.SearchLinkID, objSearchPattern.SearchWordID, objSearchPattern.Unity, objSearchPattern.Sort, objSearchPattern.Release) Then
						Id = objSearchPattern.IDSearchPattern
					End If

				End If

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			End Try

			Return Id
		End Function

		''' <summary>
		''' Builds a SearchPattern array from GetSearchPatternDS. It returns Nothing for zero rows
		''' or on failure.
		''' </summary>
		Public Function GetSearchPatternOBJ() As SearchPattern()
			Dim objSearchPattern() As SearchPattern
			Dim drv As DataRowView

			Try
				Dim ds As DataSet = GetSearchPatternDS()
				Dim dv As New DataView(ds.Tables(0))

				If dv.Count > 0 Then

					ReDim objSearchPattern(dv.Count - 1)
					Dim i As Integer = 0
					For Each drv In dv
						' Seven positional arguments; their order must match the SearchPattern
						' constructor.
						objSearchPattern(i) = New SearchPattern(drv("IDSearchPattern"), _
						drv("SearchLinkID"), _
						drv("SearchWordID"), _
						drv("Unity"), _
						drv("Sort"), _
						drv("Release"), _
						drv("LastUpdated"))
						i += 1
					Next
					Return objSearchPattern

				Else

					Return Nothing

				End If

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Return Nothing
			Finally
			End Try
		End Function

		Public Function AddSearchPattern(ByVal SearchLinkID As Integer, _
		ByVal SearchWordID As Integer, _
		ByVal Unity As Integer, _
		ByVal Sort As Integer, _
		ByVal Release As Integer) As Integer
			Dim Id As Integer
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_AddSearchPattern", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pID As New SqlParameter("@IDSearchPattern", SqlDbType.Int, 4)
				pID.Direction = ParameterDirection.Output
				cm.Parameters.Add(pID)
				Dim pSearchLinkID As New SqlParameter("@SearchLinkID", SqlDbType.Int, 4)
				pSearchLinkID.Value = SearchLinkID
				cm.Parameters.Add(pSearchLinkID)
				Dim pSearchWordID As New SqlParameter("@SearchWordID", SqlDbType.Int, 4)
				pSearchWordID.Value = SearchWordID
				cm.Parameters.Add(pSearchWordID)
				Dim pUnity As New SqlParameter("@Unity", SqlDbType.Int, 4)
				pUnity.Value = Unity
				cm.Parameters.Add(pUnity)
				Dim pSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
				pSort.Value = Sort
				cm.Parameters.Add(pSort)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Value = Release
				cm.Parameters.Add(pRelease)
				Dim pLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				' Stamped with Now, including the time of day, as for ratings, relations and data
				' blocks.
				pLastUpdated.Value = Now
				cm.Parameters.Add(pLastUpdated)

				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				' Read after execution. A NULL output ends in the catch with Id 0.
				Id = pID.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			Finally
			End Try

			Return Id
		End Function

		''' <summary>
		''' Rewrites every field of one pattern by ID and restamps it with Now. It returns False
		''' only when the call throws.
		''' </summary>
		Public Function UpdateSearchPattern(ByVal IDSearchPattern As Integer, _
		ByVal SearchLinkID As Integer, _
		ByVal SearchWordID As Integer, _
		ByVal Unity As Integer, _
		ByVal Sort As Integer, _
		ByVal Release As Integer) As Boolean
			Dim Success As Boolean = True
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_UpdateSearchPattern", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchPattern As New SqlParameter("@IDSearchPattern", SqlDbType.Int, 4)
				pIDSearchPattern.Value = IDSearchPattern
				cm.Parameters.Add(pIDSearchPattern)
				Dim pSearchLinkID As New SqlParameter("@SearchLinkID", SqlDbType.Int, 4)
				pSearchLinkID.Value = SearchLinkID
				cm.Parameters.Add(pSearchLinkID)
				Dim pSearchWordID As New SqlParameter("@SearchWordID", SqlDbType.Int, 4)
				pSearchWordID.Value = SearchWordID
				cm.Parameters.Add(pSearchWordID)
				Dim pUnity As New SqlParameter("@Unity", SqlDbType.Int, 4)
				pUnity.Value = Unity
				cm.Parameters.Add(pUnity)
				Dim pSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
				pSort.Value = Sort
				cm.Parameters.Add(pSort)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Value = Release
				cm.Parameters.Add(pRelease)
				Dim pLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				pLastUpdated.Value = Now
				cm.Parameters.Add(pLastUpdated)

				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Success = False
			End Try

			Return Success
		End Function

		''' <summary>
		''' Returns the Release value from lgk_FlipSearchPatternRelease's output parameter, or 0 on
		''' failure.
		''' </summary>
		Public Function FlipSearchPatternRelease(ByVal IDSearchPattern As Integer) As Integer
			Dim Rel As Integer

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_FlipSearchPatternRelease", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchPattern As New SqlParameter("@IDSearchPattern", SqlDbType.Int, 4)
				pIDSearchPattern.Value = IDSearchPattern
				cm.Parameters.Add(pIDSearchPattern)
				Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				pRelease.Direction = ParameterDirection.Output
				cm.Parameters.Add(pRelease)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				Rel = pRelease.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Rel = 0
			End Try

			Return Rel
		End Function

		Public Function CopySearchPattern(ByVal IDSearchPattern As Integer) As Integer
			Dim Id As Integer

			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_CopySearchPattern", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchPattern As New SqlParameter("@IDSearchPattern", SqlDbType.Int, 4)
				pIDSearchPattern.Value = IDSearchPattern
				cm.Parameters.Add(pIDSearchPattern)
				Dim pID As New SqlParameter("@New_IDSearchPattern", SqlDbType.Int, 4)
				pID.Direction = ParameterDirection.Output
				cm.Parameters.Add(pID)
				' open the connection
				objCN.Open()
				' execute the data command
				ExecuteNonQueryAndClose(cm)

				Id = pID.Value

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Id = 0
			Finally
			End Try

			Return Id
		End Function

		''' <summary>
		''' Open reader over all patterns; the caller closes it and checks for Nothing.
		''' </summary>
		Public Function GetSearchPatternSR() As SqlDataReader
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSearchPattern", objCN)

				cm.CommandType = CommandType.StoredProcedure
				' open the connection
				objCN.Open()
				' obtain a data reader
				Dim dr As SqlDataReader = ExecuteReaderOrClose(cm)
				' return reader
				Return dr

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return (Nothing)
			End Try
		End Function

		''' <summary>
		''' All patterns in a DataSet; GetSearchPatternOBJ reads the first table.
		''' </summary>
		Public Function GetSearchPatternDS() As DataSet
			Try

				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim da As New SqlDataAdapter("lgk_GetSearchPattern", objCN)

				da.SelectCommand.CommandType = CommandType.StoredProcedure
				'initialize the dataset
				Dim ds As New DataSet
				' fill the data set
				da.Fill(ds)
				'close cn
				objCN.Close()
				'return the dataset
				Return (ds)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Dim ds As New DataSet
				ds.Tables.Add(New DataTable("blank"))
				Return (ds)
			End Try
		End Function

		''' <summary>
		''' Reader form of the single-pattern lookup; the caller must close it and handle Nothing.
		''' </summary>
		Public Function GetSingleSearchPattern(ByVal IDSearchPattern As Integer) As SqlDataReader
			Try
				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim cm As New SqlCommand("lgk_GetSingleSearchPattern", objCN)

				cm.CommandType = CommandType.StoredProcedure
				Dim pIDSearchPattern As New SqlParameter("@IDSearchPattern", SqlDbType.Int, 4)
				pIDSearchPattern.Value = IDSearchPattern
				cm.Parameters.Add(pIDSearchPattern)
				' open the connection
				objCN.Open()
				' obtain a data reader
				Dim dr As SqlDataReader = ExecuteReaderOrClose(cm)
				' return reader
				Return (dr)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return (Nothing)
			End Try
		End Function

		''' <summary>
		''' Runs lgk_ProcessSearchLink with a creation date, a user, a text list and a section, and
		''' returns whatever result sets it produces as a DataSet. Like the other DataSet methods,
		''' it returns one empty table named blank on failure.
		''' </summary>
		Public Function ProcessSearchLink(ByVal CreatedDate As Date, _
		ByVal CreatedByUser As Integer, _
		ByVal list_integers As String, _
		ByVal SectionID As Integer) As DataSet
			Try

				' make the connection
				Dim objCN As New SqlConnection(ConnectionString)
				' make the command object and set some values
				Dim da As New SqlDataAdapter("lgk_ProcessSearchLink", objCN)

				da.SelectCommand.CommandType = CommandType.StoredProcedure
				Dim pCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
				pCreatedDate.Value = CreatedDate
				da.SelectCommand.Parameters.Add(pCreatedDate)
				' The VB argument is CreatedByUser, but the procedure parameter is named
				' @CreatedByUsersID, and that name is what binds.
				Dim pCreatedByUser As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
				pCreatedByUser.Value = CreatedByUser
				da.SelectCommand.Parameters.Add(pCreatedByUser)
				' Sent as Text with no size, so the whole string is passed without the character
				' cut the NVarChar parameters apply.
				Dim plist_integers As New SqlParameter("@list_integers", SqlDbType.Text)
				plist_integers.Value = list_integers
				da.SelectCommand.Parameters.Add(plist_integers)
				Dim pSectionID As New SqlParameter("@SectionID", SqlDbType.Int, 4)
				pSectionID.Value = SectionID
				da.SelectCommand.Parameters.Add(pSectionID)
				'initialize the dataset
				Dim ds As New DataSet
				' fill the data set
				da.Fill(ds)
				'close cn
				objCN.Close()
				'return the dataset
				Return (ds)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				' Callers get a DataSet on failure too, so indexing Tables(0) is safe on this
				' path; only the row count reveals the failure.
				Dim ds As New DataSet
				ds.Tables.Add(New DataTable("blank"))
				Return (ds)
			End Try
		End Function

	End Class

End Namespace
