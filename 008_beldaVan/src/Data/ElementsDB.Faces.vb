Option Strict On
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.ComponentModel
Imports Xheo.Licensing
Namespace Data
Partial Public Class ElementsDB
	Inherits Base

#Region "Faces"

    ''' <summary>
    ''' Remove a specific Faces from the database
    ''' </summary>
    ''' <param name="IDFaces">Faces to remove</param>
    ''' <returns>True if success</returns>
    Public Function DeleteFaces(ByVal IDFaces As Integer) As Boolean
		' Returns True even when no row has that ID. False means only that an exception was
		' caught.
		Dim blnSuccess As Boolean = True
		Try
			Dim myConnection As New SqlConnection(ConnectionString)
			Dim myCommand As New SqlCommand("lgk_DeleteFaces", myConnection)
			myCommand.CommandType = CommandType.StoredProcedure
			Dim parIDFaces As New SqlParameter("@IDFaces", SqlDbType.Int, 4)
			parIDFaces.Value = IDFaces
			myCommand.Parameters.Add(parIDFaces)


			myConnection.Open()
			ExecuteNonQueryAndClose(myCommand)
		Catch ex As Exception
			If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
			blnSuccess = False
		End Try
		Return blnSuccess
	End Function

	''' <summary>
	''' Saves all Faces objects. If there is no ID for the object it will be added. If there is a ID the record will be updated.
	''' </summary>
	''' <returns>Number of records added or updated. Returns -1 if the array is Nothing.</returns>
	Public Function SaveAllFaces(ByRef objFaces() As Transport.Faces) As Integer
		' Nothing gives -1 so callers can tell it from an empty array, which gives 0.
		If objFaces Is Nothing Then Return -1
		Dim objFace As Transport.Faces
		Dim recordCount As Integer = 0
		Try
			' An element left as Nothing is skipped by SaveFaces and not counted. An exception
			' that escapes SaveFaces ends the loop. Records saved before it stay saved, and when
			' the error is published the count so far is returned.
			For Each objFace In objFaces
				' SaveFaces returns the record ID, so any positive value means the add or update
				' went through.
				If SaveFaces(objFace) > 0 Then recordCount += 1
			Next
		Catch ex As Exception
			If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
		End Try
		Return recordCount
	End Function


	''' <summary>
    ''' Retrieve a single Faces as a Faces object
    ''' </summary>
    ''' <param name="IDFaces">Faces to retrieve</param>
    ''' <returns>Faces object</returns>
    Public Function GetSingleFacesOBJ(ByVal IDFaces As Integer) As Transport.Faces
		' Stays Nothing when no row matches or the lookup fails, so callers must check for
		' Nothing.
		Dim objFaces As Transport.Faces
		Dim myConnection As SqlConnection
		Dim myCommand As SqlCommand
		Dim myReader As SqlDataReader
		Try
			myConnection = New SqlConnection(ConnectionString)
			myCommand = New SqlCommand("lgk_GetSingleFaces", myConnection)
			myCommand.CommandType = CommandType.StoredProcedure
			Dim parIDFaces As New SqlParameter("@IDFaces", SqlDbType.Int, 4)
			parIDFaces.Value = IDFaces
			myCommand.Parameters.Add(parIDFaces)


			myConnection.Open()
			' CloseConnection ties the connection to the reader, so closing the reader also closes
			' the connection.
			myReader = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
			If Not myReader Is Nothing Then
				If myReader.Read Then
					' A NULL in any column makes its conversion below throw, and the Catch handles
					' it like any other failure.
					objFaces = New Transport.Faces
					objFaces.IDFaces = CType(myReader("IDFaces"), Integer)
					objFaces.CreatedByUsersID = CInt(myReader("CreatedByUsersID"))
					objFaces.CreatedDate = CType(myReader("CreatedDate"), Date)
					objFaces.Title = CType(myReader("Title"), String)
					objFaces.Description = CType(myReader("Description"), String)
					objFaces.PortalID = CInt(myReader("PortalID"))
					objFaces.Release = CInt(myReader("Release"))
					objFaces.LastUpdated = CType(myReader("LastUpdated"), Date)
					objFaces.DeskTopStart = CStr(myReader("DeskTopStart"))
					objFaces.MobileStart = CStr(myReader("MobileStart"))
					objFaces.DefaultSkinsID = CInt(myReader("DefaultSkinsID"))
					objFaces.PageTop = CInt(myReader("PageTop"))
					objFaces.PageOnLoad = CStr(myReader("PageOnLoad"))
					objFaces.PageOnRefresh = CStr(myReader("PageOnRefresh"))
					objFaces.LayoutSrc = CStr(myReader("LayoutSrc"))
					objFaces.fGUID = CStr(myReader("fGUID"))
					objFaces.imgFile = CStr(myReader("imgFile"))
				End If
			End If
			If Not myReader Is Nothing Then myReader.Close()
		Catch ex As Exception
			If Not myReader Is Nothing Then myReader.Close()
			If Not myConnection Is Nothing Then myConnection.Close()
			objFaces = Nothing
			If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
		End Try

		Return objFaces
	End Function

	''' <summary>
	''' Retrieve a single Faces as a DataSet
	''' </summary>
	''' <param name="IDFaces">Faces to retrieve</param>
	''' <returns>DataSet</returns>
	Public Function GetSingleFacesDS(ByVal IDFaces As Integer) As DataSet
		Dim myConnection As SqlConnection
		Dim myCommand As SqlDataAdapter
		Try
			myConnection = New SqlConnection(ConnectionString)
			myCommand = New SqlDataAdapter("lgk_GetSingleFaces", myConnection)
			myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
			Dim parIDFaces As New SqlParameter("@IDFaces", SqlDbType.Int, 4)
			parIDFaces.Value = IDFaces
			myCommand.SelectCommand.Parameters.Add(parIDFaces)


			Dim ds As New DataSet
			' Fill opens and closes the connection itself when it is passed closed.
			myCommand.Fill(ds)
			myConnection.Close()
			Return ds
		Catch ex As Exception
			If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
			' On failure an empty DataSet with one table named "blank" is returned, so callers can
			' read Tables(0) without a null check.
			Dim ds As New DataSet
			ds.Tables.Add(New DataTable("blank"))
			Return ds
		End Try
	End Function


	Public Function SaveFaces(ByRef objFaces As Transport.Faces) As Integer
		' Adds or updates one Faces and returns its ID. Returns 0 when the object is Nothing or
		' the save fails.
		Dim retVal As Integer = 0
		If objFaces Is Nothing Then Return retVal
		Try
			' An ID of 0 or less marks a new record. Any positive ID is updated in place.
			If objFaces.IDFaces <= 0 Then
				retVal = AddFaces(objFaces.CreatedByUsersID, objFaces.CreatedDate, objFaces.Title, objFaces.Description, objFaces.PortalID, objFaces.Release, objFaces.DeskTopStart, objFaces.MobileStart, objFaces.DefaultSkinsID, objFaces.PageTop, objFaces.PageOnLoad, objFaces.PageOnRefresh, objFaces.LayoutSrc, objFaces.fGUID, objFaces.imgFile)
				' The new ID is written back into the caller's object, so a second save updates
				' instead of inserting again. If AddFaces fails it returns 0, which leaves the
				' object marked as new.
				objFaces.IDFaces = retVal
			Else
				' If the update fails, retVal stays 0.
				If UpdateFaces(objFaces.IDFaces, objFaces.CreatedByUsersID, objFaces.CreatedDate, objFaces.Title, objFaces.Description, objFaces.PortalID, objFaces.Release, objFaces.DeskTopStart, objFaces.MobileStart, objFaces.DefaultSkinsID, objFaces.PageTop, objFaces.PageOnLoad, objFaces.PageOnRefresh, objFaces.LayoutSrc, objFaces.fGUID, objFaces.imgFile) Then
					retVal = objFaces.IDFaces
				End If
			End If
		Catch ex As Exception
			If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
			retVal = 0
		End Try
		Return retVal
	End Function

	''' <summary>
	''' Add a Faces
	''' </summary>
	''' <param name="CreatedByUsersID">Faces to add</param>
	''' <param name="CreatedDate">Faces to add</param>
	''' <param name="Title">Faces to add</param>
	''' <param name="Description">Faces to add</param>
	''' <param name="PortalID">Faces to add</param>
	''' <param name="Release">Faces to add</param>
	''' <param name="DeskTopStart">Faces to add</param>
	''' <param name="MobileStart">Faces to add</param>
	''' <param name="DefaultSkinsID">Faces to add</param>
	''' <param name="PageTop">Faces to add</param>
	''' <param name="PageOnLoad">Faces to add</param>
	''' <param name="PageOnRefresh">Faces to add</param>
	''' <param name="LayoutSrc">Faces to add</param>
	''' <param name="fGUID">Faces to add</param>
	''' <param name="imgFile">Faces to add</param>
	Public Function AddFaces(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal DeskTopStart As String, ByVal MobileStart As String, ByVal DefaultSkinsID As Integer, ByVal PageTop As Integer, ByVal PageOnLoad As String, ByVal PageOnRefresh As String, ByVal LayoutSrc As String, ByVal fGUID As String, ByVal imgFile As String) As Integer
		Try
			Dim myConnection As New SqlConnection(ConnectionString)
			Dim myCommand As New SqlCommand("lgk_AddFaces", myConnection)
			myCommand.CommandType = CommandType.StoredProcedure
			Dim parIDFaces As New SqlParameter("@IDFaces", SqlDbType.Int, 4)
			' The procedure fills @IDFaces with the new record's ID, which is read back after
			' execution.
			parIDFaces.Direction = ParameterDirection.Output
			myCommand.Parameters.Add(parIDFaces)

			Dim parCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
			parCreatedByUsersID.Value = CreatedByUsersID
			myCommand.Parameters.Add(parCreatedByUsersID)

			Dim parCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
			parCreatedDate.Value = CreatedDate
			myCommand.Parameters.Add(parCreatedDate)

			' With an explicit size, a longer string is cut to 150 characters before it is sent.
			' The other NVarChar sizes below work the same way.
			Dim parTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
			' A string left as Nothing is sent as if the parameter were omitted rather than as
			' NULL, so the procedure fails unless it declares a default. The same holds for every
			' string parameter below.
			parTitle.Value = Title
			myCommand.Parameters.Add(parTitle)

			Dim parDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 2000)
			parDescription.Value = Description
			myCommand.Parameters.Add(parDescription)

			Dim parPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
			parPortalID.Value = PortalID
			myCommand.Parameters.Add(parPortalID)

			Dim parRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
			parRelease.Value = Release
			myCommand.Parameters.Add(parRelease)

			Dim parLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
			' LastUpdated is always today's date with no time part. The caller has no way to pass
			' its own value.
			parLastUpdated.Value = Date.Today
			myCommand.Parameters.Add(parLastUpdated)

			Dim parDeskTopStart As New SqlParameter("@DeskTopStart", SqlDbType.NVarChar, 50)
			parDeskTopStart.Value = DeskTopStart
			myCommand.Parameters.Add(parDeskTopStart)

			Dim parMobileStart As New SqlParameter("@MobileStart", SqlDbType.NVarChar, 50)
			parMobileStart.Value = MobileStart
			myCommand.Parameters.Add(parMobileStart)

			Dim parDefaultSkinsID As New SqlParameter("@DefaultSkinsID", SqlDbType.Int, 4)
			parDefaultSkinsID.Value = DefaultSkinsID
			myCommand.Parameters.Add(parDefaultSkinsID)

			Dim parPageTop As New SqlParameter("@PageTop", SqlDbType.Int, 4)
			parPageTop.Value = PageTop
			myCommand.Parameters.Add(parPageTop)

			Dim parPageOnLoad As New SqlParameter("@PageOnLoad", SqlDbType.NVarChar, 50)
			parPageOnLoad.Value = PageOnLoad
			myCommand.Parameters.Add(parPageOnLoad)

			Dim parPageOnRefresh As New SqlParameter("@PageOnRefresh", SqlDbType.NVarChar, 50)
			parPageOnRefresh.Value = PageOnRefresh
			myCommand.Parameters.Add(parPageOnRefresh)

			Dim parLayoutSrc As New SqlParameter("@LayoutSrc", SqlDbType.NVarChar, 400)
			parLayoutSrc.Value = LayoutSrc
			myCommand.Parameters.Add(parLayoutSrc)

			Dim parfGUID As New SqlParameter("@fGUID", SqlDbType.NVarChar, 40)
			parfGUID.Value = fGUID
			myCommand.Parameters.Add(parfGUID)

			Dim parimgFile As New SqlParameter("@imgFile", SqlDbType.NVarChar, 400)
			parimgFile.Value = imgFile
			myCommand.Parameters.Add(parimgFile)

			myConnection.Open()
			ExecuteNonQueryAndClose(myCommand)
			' If the procedure leaves @IDFaces NULL, CInt throws and the Catch returns 0.
			Return CInt(parIDFaces.Value)
		Catch ex As Exception
			If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
			' 0 is the failure value that SaveFaces and SaveAllFaces test against with > 0.
			Return 0
		End Try
	End Function

	''' <summary>
	''' Update a Faces
	''' </summary>
	''' <param name="IDFaces">Faces to update</param>
	''' <param name="CreatedByUsersID">Faces to add</param>
	''' <param name="CreatedDate">Faces to add</param>
	''' <param name="Title">Faces to add</param>
	''' <param name="Description">Faces to add</param>
	''' <param name="PortalID">Faces to add</param>
	''' <param name="Release">Faces to add</param>
	''' <param name="DeskTopStart">Faces to add</param>
	''' <param name="MobileStart">Faces to add</param>
	''' <param name="DefaultSkinsID">Faces to add</param>
	''' <param name="PageTop">Faces to add</param>
	''' <param name="PageOnLoad">Faces to add</param>
	''' <param name="PageOnRefresh">Faces to add</param>
	''' <param name="LayoutSrc">Faces to add</param>
	''' <param name="fGUID">Faces to add</param>
	''' <param name="imgFile">Faces to add</param>
	Public Function UpdateFaces(ByVal IDFaces As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal DeskTopStart As String, ByVal MobileStart As String, ByVal DefaultSkinsID As Integer, ByVal PageTop As Integer, ByVal PageOnLoad As String, ByVal PageOnRefresh As String, ByVal LayoutSrc As String, ByVal fGUID As String, ByVal imgFile As String) As Boolean
		' Returns True whenever no exception occurs, even if no row has that ID, since the
		' affected-row count is not checked.
		Dim blnSuccess As Boolean = True
		Try
			Dim myConnection As New SqlConnection(ConnectionString)
			Dim myCommand As New SqlCommand("lgk_UpdateFaces", myConnection)
			myCommand.CommandType = CommandType.StoredProcedure
			Dim parIDFaces As New SqlParameter("@IDFaces", SqlDbType.Int, 4)
			parIDFaces.Value = IDFaces
			myCommand.Parameters.Add(parIDFaces)

			Dim parCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
			parCreatedByUsersID.Value = CreatedByUsersID
			myCommand.Parameters.Add(parCreatedByUsersID)

			' CreatedDate is overwritten with whatever the caller passes, so it must carry the
			' stored value.
			Dim parCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
			parCreatedDate.Value = CreatedDate
			myCommand.Parameters.Add(parCreatedDate)

			Dim parTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
			parTitle.Value = Title
			myCommand.Parameters.Add(parTitle)

			Dim parDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 2000)
			parDescription.Value = Description
			myCommand.Parameters.Add(parDescription)

			Dim parPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
			parPortalID.Value = PortalID
			myCommand.Parameters.Add(parPortalID)

			Dim parRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
			parRelease.Value = Release
			myCommand.Parameters.Add(parRelease)

			Dim parLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
			' As in AddFaces, LastUpdated is set to today's date at midnight.
			parLastUpdated.Value = Date.Today
			myCommand.Parameters.Add(parLastUpdated)

			Dim parDeskTopStart As New SqlParameter("@DeskTopStart", SqlDbType.NVarChar, 50)
			parDeskTopStart.Value = DeskTopStart
			myCommand.Parameters.Add(parDeskTopStart)

			Dim parMobileStart As New SqlParameter("@MobileStart", SqlDbType.NVarChar, 50)
			parMobileStart.Value = MobileStart
			myCommand.Parameters.Add(parMobileStart)

			Dim parDefaultSkinsID As New SqlParameter("@DefaultSkinsID", SqlDbType.Int, 4)
			parDefaultSkinsID.Value = DefaultSkinsID
			myCommand.Parameters.Add(parDefaultSkinsID)

			Dim parPageTop As New SqlParameter("@PageTop", SqlDbType.Int, 4)
			parPageTop.Value = PageTop
			myCommand.Parameters.Add(parPageTop)

			Dim parPageOnLoad As New SqlParameter("@PageOnLoad", SqlDbType.NVarChar, 50)
			parPageOnLoad.Value = PageOnLoad
			myCommand.Parameters.Add(parPageOnLoad)

			Dim parPageOnRefresh As New SqlParameter("@PageOnRefresh", SqlDbType.NVarChar, 50)
			parPageOnRefresh.Value = PageOnRefresh
			myCommand.Parameters.Add(parPageOnRefresh)

			Dim parLayoutSrc As New SqlParameter("@LayoutSrc", SqlDbType.NVarChar, 400)
			parLayoutSrc.Value = LayoutSrc
			myCommand.Parameters.Add(parLayoutSrc)

			Dim parfGUID As New SqlParameter("@fGUID", SqlDbType.NVarChar, 40)
			parfGUID.Value = fGUID
			myCommand.Parameters.Add(parfGUID)

			Dim parimgFile As New SqlParameter("@imgFile", SqlDbType.NVarChar, 400)
			parimgFile.Value = imgFile
			myCommand.Parameters.Add(parimgFile)

			myConnection.Open()
			ExecuteNonQueryAndClose(myCommand)
		Catch ex As Exception
			If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
			blnSuccess = False
		End Try
		Return blnSuccess
	End Function

	''' <summary>
	''' Flip the Release value on the Faces object
	''' </summary>
	''' <param name="IDFaces">Faces to flip</param>
	''' <returns>New status of Release</returns>
	Public Function FlipFacesRelease(ByVal IDFaces As Integer) As Integer
		' Errors are not caught here, so they reach the caller whatever ThrowErrors is set to.
		Dim myConnection As New SqlConnection(ConnectionString)
		Dim myCommand As New SqlCommand("lgk_FlipFacesRelease", myConnection)
		myCommand.CommandType = CommandType.StoredProcedure
		Dim parIDFaces As New SqlParameter("@IDFaces", SqlDbType.Int, 4)
		parIDFaces.Value = IDFaces
		myCommand.Parameters.Add(parIDFaces)

		Dim parRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
		parRelease.Direction = ParameterDirection.Output
		myCommand.Parameters.Add(parRelease)

		myConnection.Open()
		ExecuteNonQueryAndClose(myCommand)

		' The procedure sets @Release to the new value. If it is left NULL, CInt throws.
		Return CInt(parRelease.Value)
	End Function


	Public Function GetFaceByModule(ByVal IDModules As Integer) As Integer

		' Returns 0 when the output comes back NULL, meaning no face was found for the module.
		' Errors are not caught here either.
		Dim myConnection As New SqlConnection(ConnectionString)
		Dim myCommand As New SqlCommand("lgk_GetFaceByModule", myConnection)
		myCommand.CommandType = CommandType.StoredProcedure
		myCommand.Parameters.Add(New SqlParameter("@IDModules", SqlDbType.Int))
		myCommand.Parameters("@IDModules").Value = IDModules
		myCommand.Parameters.Add(New SqlParameter("@FacesID", SqlDbType.Int, 4)).Direction = ParameterDirection.Output
		myConnection.Open()
		ExecuteNonQueryAndClose(myCommand)

		If Not myCommand.Parameters("@FacesID").Value Is Nothing And Not myCommand.Parameters("@FacesID").Value Is System.DBNull.Value Then
			Return CType(myCommand.Parameters("@FacesID").Value, Integer)
		Else
			Return 0
		End If

	End Function


	Public Function CopyFaces(ByVal IDFaces As Integer) As Integer

		' Returns the ID of the copy from @New_IDFaces. Errors are not caught, so they go to the
		' caller.
		Dim myConnection As New SqlConnection(ConnectionString)
		Dim myCommand As New SqlCommand("lgk_CopyFaces", myConnection)
		myCommand.CommandType = CommandType.StoredProcedure
		Dim parIDFaces As New SqlParameter("@IDFaces", SqlDbType.Int, 4)
		parIDFaces.Value = IDFaces
		myCommand.Parameters.Add(parIDFaces)

		Dim parnew_IDFaces As New SqlParameter("@New_IDFaces", SqlDbType.Int, 4)
		parnew_IDFaces.Direction = ParameterDirection.Output
		myCommand.Parameters.Add(parnew_IDFaces)

		myConnection.Open()
		ExecuteNonQueryAndClose(myCommand)

		Return CInt(parnew_IDFaces.Value)

	End Function


	''' <summary>
	''' Get all Faces for a particular Portal.
	''' </summary>
	''' <param name="PortalID">Portal (Subscription) we are retrieving for</param>
	''' <param name="ShowAll">Optional. Indicate if both Published and UnPublished records should be shown.</param>
	''' <returns>DataReader</returns>
	''' <remarks>Calling procedure MUST close the DataReader once finished.</remarks>
	Public Function GetFacesSR(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As SqlDataReader
		' The caller owns the returned reader and must close it. Only then is the connection
		' closed, because of CommandBehavior.CloseConnection. Errors are not caught here.
		Dim myConnection As New SqlConnection(ConnectionString)
		Dim myCommand As New SqlCommand("lgk_GetFaces", myConnection)
		myCommand.CommandType = CommandType.StoredProcedure

		Dim parPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
		' The default -1 is passed through unchanged. What it selects is up to lgk_GetFaces.
		parPortalID.Value = PortalID
		myCommand.Parameters.Add(parPortalID)

		Dim parShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
		' CInt(True) is -1 in Visual Basic, so Abs maps True to 1 and False to 0 for the bit
		' parameter.
		parShowAll.Value = System.Math.Abs(CInt(ShowAll))
		myCommand.Parameters.Add(parShowAll)


		myConnection.Open()
		Return ExecuteReaderOrClose(myCommand)
	End Function


	''' <summary>
	''' Get all Faces records as Faces objects in an array
	''' </summary>
	''' <param name="PortalID">Portal (Subscription) we are retrieving for</param>
	''' <param name="ShowAll">Optional. Indicate if both Published and UnPublished records should be shown.</param>
	''' <returns>Array of Faces object. Null of there are no records or an error occurs.</returns>
	Public Function GetFacesOBJ(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As Transport.Faces()
		Try
			' GetFacesDS does not catch its own errors, so they land in the Catch below.
			Dim ds As DataSet = GetFacesDS(PortalID, ShowAll)
			Dim dv As New DataView(ds.Tables(0))

			' No rows gives Nothing, not an empty array, so callers must check for Nothing.
			If dv.Count > 0 Then
				Dim rowView As DataRowView
				' The bound is the highest index, so 3 rows give an array with indices 0 to 2.
				Dim objFacesArray(dv.Count - 1) As Transport.Faces
				Dim c As Integer = 0
				For Each rowView In dv
					' A NULL in any column makes its conversion throw, and the whole call then
					' returns Nothing.
					objFacesArray(c) = New Transport.Faces(CType(rowView("IDFaces"), Integer), CInt(rowView("CreatedByUsersID")), CType(rowView("CreatedDate"), Date), CType(rowView("Title"), String), CType(rowView("Description"), String), CInt(rowView("PortalID")), CInt(rowView("Release")), CType(rowView("LastUpdated"), Date), CStr(rowView("DeskTopStart")), CStr(rowView("MobileStart")), CInt(rowView("DefaultSkinsID")), CInt(rowView("PageTop")), CStr(rowView("PageOnLoad")), CStr(rowView("PageOnRefresh")), CStr(rowView("LayoutSrc")), CStr(rowView("fGUID")), CStr(rowView("imgFile")))
					c += 1
				Next
				Return objFacesArray
			Else
				Return Nothing
			End If
		Catch ex As Exception
			If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Get all Faces records as a DataSet
	''' </summary>
	''' <param name="PortalID">Portal (Subscription) we are retrieving for</param>
	''' <param name="ShowAll">Optional. Indicate if both Published and UnPublished records should be shown.</param>
	''' <returns>DataSet of all Faces</returns>
	Public Function GetFacesDS(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As DataSet
		' No Try block here, so errors reach the caller whatever ThrowErrors is set to.
		Dim myConnection As New SqlConnection(ConnectionString)
		Dim myCommand As New SqlDataAdapter("lgk_GetFaces", myConnection)
		myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

		Dim parPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
		parPortalID.Value = PortalID
		myCommand.SelectCommand.Parameters.Add(parPortalID)

		Dim parShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
		parShowAll.Value = System.Math.Abs(CInt(ShowAll))
		myCommand.SelectCommand.Parameters.Add(parShowAll)


		Dim ds As New DataSet
		' Fill opens and closes the connection itself when it is passed closed.
		myCommand.Fill(ds)
		myConnection.Close()
		Return ds
	End Function


	Public Function GetCompleteFaces(ByVal IDFaces As Integer) As SqlDataReader
		' The caller must close the returned reader, and that also closes the connection. Errors
		' are not caught here.
		Dim myConnection As New SqlConnection(ConnectionString)
		Dim myCommand As New SqlCommand("lgk_GetCompleteFaces", myConnection)
		myCommand.CommandType = CommandType.StoredProcedure
		Dim parIDFaces As New SqlParameter("@IDFaces", SqlDbType.Int, 4)
		parIDFaces.Value = IDFaces
		myCommand.Parameters.Add(parIDFaces)

		myConnection.Open()
		Return ExecuteReaderOrClose(myCommand)

	End Function

	''' <summary>
	''' Retrieve a single Faces as a DataReader.
	''' </summary>
	''' <param name="IDFaces">Faces to retrieve</param>
	''' <returns>DataReader</returns>
	Public Function GetSingleFaces(ByVal IDFaces As Integer) As SqlDataReader
		' The caller must close the returned reader, and that also closes the connection. Errors
		' are not caught here.
		Dim myConnection As New SqlConnection(ConnectionString)
		Dim myCommand As New SqlCommand("lgk_GetSingleFaces", myConnection)
		myCommand.CommandType = CommandType.StoredProcedure
		Dim parIDFaces As New SqlParameter("@IDFaces", SqlDbType.Int, 4)
		parIDFaces.Value = IDFaces
		myCommand.Parameters.Add(parIDFaces)

		myConnection.Open()
		Return ExecuteReaderOrClose(myCommand)

	End Function


#End Region

#Region "FacesLink"

    ''' <summary>
    ''' Remove a specific FaceLink from the database
    ''' </summary>
    ''' <param name="IDFaceLink">FaceLink to remove</param>
    ''' <returns>True if success</returns>
    Public Function DeleteFaceLink(ByVal IDFaceLink As Integer) As Boolean
		' Returns True even when no row has that ID. False means only that an exception was
		' caught.
		Dim blnSuccess As Boolean = True
		Try
			Dim myConnection As New SqlConnection(ConnectionString)
			Dim myCommand As New SqlCommand("lgk_DeleteFaceLink", myConnection)
			myCommand.CommandType = CommandType.StoredProcedure
			Dim parIDFaceLink As New SqlParameter("@IDFaceLink", SqlDbType.Int, 4)
			parIDFaceLink.Value = IDFaceLink
			myCommand.Parameters.Add(parIDFaceLink)

			myConnection.Open()
			ExecuteNonQueryAndClose(myCommand)
		Catch ex As Exception
			If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
			blnSuccess = False
		End Try
		Return blnSuccess
	End Function

	''' <summary>
	''' Saves all FaceLink objects. If there is no ID for the object it will be added. If there is a ID the record will be updated.
	''' </summary>
	''' <returns>Number of records added or updated. Returns -1 if the array is Nothing.</returns>
	Public Function SaveAllFaceLink(ByRef objFaceLink() As Transport.FaceLink) As Integer
		' Nothing gives -1 so callers can tell it from an empty array, which gives 0.
		If objFaceLink Is Nothing Then Return -1
		Dim objFaceLinks As Transport.FaceLink
		Dim recordCount As Integer = 0
		Try
			For Each objFaceLinks In objFaceLink
				' An item is counted only when SaveFaceLink returns a positive value. An exception
				' that escapes it ends the loop with the count so far.
				If SaveFaceLink(objFaceLinks) > 0 Then recordCount += 1
			Next
		Catch ex As Exception
			If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
		End Try
		Return recordCount
	End Function


#End Region

End Class
End Namespace
