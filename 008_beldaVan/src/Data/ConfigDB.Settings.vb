' Wraps a set of stored procedures that read and write configuration records and their individual
' settings, returning results as DataSets, open SqlDataReaders, plain integers or ConfigSettings
' transport objects. Every method builds its own connection and command from ConnectionString,
' adds typed parameters in the order the procedure declares them, and reads any output parameters
' back after execution. Saving goes through SaveConfigSettings, which chooses between
' AddConfigSettings and UpdateConfigSettings by the record's ID, while SaveAllConfigSettings loops
' over an array calling it. Most write methods catch errors and, depending on ThrowErrors, either
' pass them to RaiseError or publish them through ExceptionManager before returning a failure
' value.
Imports beldaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Data.SqlClient

Namespace Data
	Partial Public Class ConfigDB
		Inherits Base

		''' <summary>
		''' Loads all configs into a DataSet, optionally filtered by portal; PortalID defaults to -1
		''' and is sent unchanged, so how -1 is interpreted rests with the procedure.
		''' </summary>
		Public Function GetConfigDS(Optional ByVal PortalID As Integer = -1, Optional ByVal OnlyValue As Boolean = False) As DataSet
			Dim cn As New SqlConnection(ConnectionString)
			Dim da As New SqlDataAdapter("lgk_GetConfigs", cn)
			da.SelectCommand.CommandType = CommandType.StoredProcedure

			Dim param As New SqlParameter("@PortalID", SqlDbType.Int, 4)
			param.Value = PortalID
			da.SelectCommand.Parameters.Add(param)

			param = New SqlParameter("@OnlyValue", SqlDbType.Bit, 1)
			' In VB, CInt(True) is -1, so Math.Abs turns True into 1 and False into 0, the values
			' the bit parameter expects.
			param.Value = Math.Abs(CInt(OnlyValue))
			da.SelectCommand.Parameters.Add(param)

			Dim ds As New DataSet
			' Fill opens the connection itself when it is closed and returns it to closed
			' afterwards, so the explicit Close here finds it already closed.
			da.Fill(ds) : cn.Close()
			Return ds
		End Function

		''' <summary>
		''' Returns an open reader on a single config; the connection is opened here and not closed
		''' by this method, so the caller owns the reader and should close it after reading.
		''' </summary>
		Public Function GetSingleConfig(ByVal IDConfig As Integer) As SqlDataReader
			Dim cn As New SqlConnection(ConnectionString)
			Dim cmd As New SqlCommand("lgk_GetSingleConfig", cn)
			cmd.CommandType = CommandType.StoredProcedure

			Dim param As New SqlParameter("@IDConfig", SqlDbType.Int, 4)
			param.Value = IDConfig
			cmd.Parameters.Add(param)

			cn.Open()
			Return ExecuteReaderOrClose(cmd)

		End Function

		''' <summary>
		''' Same procedure as GetSingleConfig, but the rows are buffered into a DataSet, so no
		''' connection stays open after return.
		''' </summary>
		Public Function GetSingleConfigDS(ByVal IDConfig As Integer) As DataSet
			Dim cn As New SqlConnection(ConnectionString)
			Dim da As New SqlDataAdapter("lgk_GetSingleConfig", cn)
			da.SelectCommand.CommandType = CommandType.StoredProcedure

			Dim param As New SqlParameter("@IDConfig", SqlDbType.Int, 4)
			param.Value = IDConfig
			da.SelectCommand.Parameters.Add(param)

			Dim ds As New DataSet
			da.Fill(ds) : cn.Close()
			Return ds
		End Function

		''' <summary>
		''' Returns an open reader on the configs linked to a master config; as with
		''' GetSingleConfig, the caller is responsible for closing it.
		''' </summary>
		Public Function GetConfigByMasterSR(ByVal MasterConfigID As Integer) As SqlDataReader
			Dim cn As New SqlConnection(ConnectionString)
			Dim cmd As New SqlCommand("lgk_GetConfigByMaster", cn)
			cmd.CommandType = CommandType.StoredProcedure

			Dim param As New SqlParameter("@MasterConfigID", SqlDbType.Int, 4)
			param.Value = MasterConfigID
			cmd.Parameters.Add(param)

			cn.Open()
			Return ExecuteReaderOrClose(cmd)
		End Function

		Public Function GetSingleConfigByMaster(ByVal MasterConfigID As Integer, Optional ByVal PortalID As Integer = -1) As Integer
			Dim cn As New SqlConnection(ConnectionString)
			Dim cmd As New SqlCommand("lgk_GetSingleConfigByMaster", cn)
			cmd.CommandType = CommandType.StoredProcedure

			Dim param As New SqlParameter("@MasterConfigID", SqlDbType.Int, 4)
			param.Value = MasterConfigID
			cmd.Parameters.Add(param)

			param = New SqlParameter("@PortalID", SqlDbType.Int, 4)
			param.Value = PortalID
			cmd.Parameters.Add(param)

			Dim paramConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
			paramConfigID.Direction = ParameterDirection.Output
			cmd.Parameters.Add(paramConfigID)

			cn.Open()
			' The output parameter only holds its value after the command has executed, so it is
			' read after this call.
			ExecuteNonQueryAndClose(cmd)

			If Not paramConfigID.Value Is Nothing And Not paramConfigID.Value Is DBNull.Value Then
				Return CInt(paramConfigID.Value)
			Else
				' The function returns Integer, so Nothing becomes 0 here; a null output and a
				' real ID of 0 both reach the caller as 0.
				Return Nothing
			End If

		End Function

		Public Function IsConfigSettingsUnique(ByVal Name As String, ByVal ConfigID As Integer, ByVal IDConfigSettings As Integer) As Integer
			Dim cn As New SqlConnection(ConnectionString)
			Dim cmd As New SqlCommand("lgk_IsConfigSettingsUnique", cn)
			cmd.CommandType = CommandType.StoredProcedure

			Dim paramName As New SqlParameter("@Name", SqlDbType.NVarChar, 50)
			paramName.Value = Name
			cmd.Parameters.Add(paramName)

			Dim param As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
			param.Value = ConfigID
			cmd.Parameters.Add(param)

			param = New SqlParameter("@IDConfigSettings", SqlDbType.Int, 4)
			param.Value = IDConfigSettings
			cmd.Parameters.Add(param)

			Dim paramIsUnique As New SqlParameter("@IsUnique", SqlDbType.Int, 4)
			paramIsUnique.Direction = ParameterDirection.Output
			cmd.Parameters.Add(paramIsUnique)

			cn.Open()
			ExecuteNonQueryAndClose(cmd)

			' CInt is applied to whatever the procedure wrote; a null output would make the
			' conversion throw rather than return a value.
			Return CInt(paramIsUnique.Value)
		End Function

		''' <summary>
		''' Returns True unless an exception occurs; a delete that matches no row still returns True
		''' because no row count is checked.
		''' </summary>
		Public Function DeleteConfigSettings(ByVal IDConfigSettings As Integer) As Boolean
			Dim blnResult As Boolean = True
			Try
				Dim cn As New SqlConnection(ConnectionString)
				Dim cmd As New SqlCommand("lgk_DeleteConfigSettings", cn)
				cmd.CommandType = CommandType.StoredProcedure

				Dim param As New SqlParameter("@IDConfigSettings", SqlDbType.Int, 4)
				param.Value = IDConfigSettings
				cmd.Parameters.Add(param)

				cn.Open()
				ExecuteNonQueryAndClose(cmd)
			Catch ex As Exception
				' ThrowErrors decides whether the failure is passed to RaiseError or only
				' published and swallowed; in both branches the result below is set to False.
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				blnResult = False
			End Try

			Return blnResult
		End Function

		''' <summary>
		''' Saves each item in turn and returns how many saves gave a positive ID; a Nothing array
		''' gives -1 and an empty array gives 0.
		''' </summary>
		Public Function SaveAllConfigSettings(ByRef objConfigSettings() As beldaVan.Transport.ConfigSettings) As Integer
			If objConfigSettings Is Nothing Then Return -1

			Dim objItem As beldaVan.Transport.ConfigSettings
			Dim intCounter As Integer = 0
			Try
				For Each objItem In objConfigSettings
					' SaveConfigSettings takes the item ByRef, so a newly added item gets its
					' generated ID written back into the array element's object.
					Dim intResult As Integer = SaveConfigSettings(objItem)
					' Items that fail return 0 and are simply not counted; for example, three
					' items where the second fails return 2.
					If intResult > 0 Then
						intCounter += 1
					End If
				Next
			Catch ex As Exception
				' An exception thrown out of the loop stops it, so later items are not saved and
				' the count reflects only the items saved before the failure.
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
			End Try

			Return intCounter
		End Function

		''' <summary>
		''' Reads one setting into a ConfigSettings object; returns Nothing when no row comes back
		''' or when an error is published instead of thrown.
		''' </summary>
		Public Function GetSingleConfigSettingsOBJ(ByVal IDConfigSettings As Integer) As beldaVan.Transport.ConfigSettings
			Try
				Dim cn As New SqlConnection(ConnectionString)
				Dim cmd As New SqlCommand("lgk_GetSingleConfigSettings", cn)
				cmd.CommandType = CommandType.StoredProcedure

				Dim param As New SqlParameter("@IDConfigSettings", SqlDbType.Int, 4)
				param.Value = IDConfigSettings
				cmd.Parameters.Add(param)

				cn.Open()
				Dim dr As SqlDataReader = Nothing

				Dim objConfigSettings As beldaVan.Transport.ConfigSettings

				' The inner Try/Finally makes sure the reader is closed even if one of the column
				' conversions below throws.
				Try
					dr = ExecuteReaderOrClose(cmd)
					' Only the first row is used; if the reader is Nothing or empty,
					' objConfigSettings is never assigned and Nothing is returned.
					If Not dr Is Nothing AndAlso dr.Read Then
						objConfigSettings = New beldaVan.Transport.ConfigSettings()

						objConfigSettings.IDConfigSettings = CInt(dr.Item("IDConfigSettings"))
						objConfigSettings.ConfigID = CInt(dr.Item("ConfigID"))
						objConfigSettings.Title = CType(dr.Item("Title"), String)
						objConfigSettings.Name = CType(dr.Item("Name"), String)
						objConfigSettings.Description = CType(dr.Item("Description"), String)
						' The database column names differ from the property names here: cType
						' maps to cTypes and, below, IsNew maps to IsNewer.
						objConfigSettings.cTypes = CInt(dr.Item("cType"))
						objConfigSettings.aValue = CType(dr.Item("aValue"), String)
						objConfigSettings.Release = CInt(dr.Item("Release"))
						' CInt, CType and CDate throw on DBNull, so a null in any of these columns
						' sends control to the outer Catch.
						objConfigSettings.LastUpdated = CDate(dr.Item("LastUpdated"))
						objConfigSettings.Required = CInt(dr.Item("Required"))
						objConfigSettings.IsNewer = CInt(dr.Item("IsNew"))
						objConfigSettings.SectionID = CInt(dr.Item("SectionID"))
						objConfigSettings.SectionType = CInt(dr.Item("SectionType"))
						objConfigSettings.SectionPortalID = CInt(dr.Item("SectionPortalID"))
					End If
				Finally
					If Not dr Is Nothing Then dr.Close()
				End Try

				Return objConfigSettings

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
			End Try
		End Function

		''' <summary>
		''' Returns the single setting as a DataSet; on error a DataSet with one empty table is
		''' returned so callers that read Tables(0) still find a table.
		''' </summary>
		Public Function GetSingleConfigSettingsDS(ByVal IDConfigSettings As Integer) As DataSet
			Try
				Dim cn As New SqlConnection(ConnectionString)
				Dim da As New SqlDataAdapter("lgk_GetSingleConfigSettings", cn)
				da.SelectCommand.CommandType = CommandType.StoredProcedure

				Dim param As New SqlParameter("@IDConfigSettings", SqlDbType.Int, 4)
				param.Value = IDConfigSettings
				da.SelectCommand.Parameters.Add(param)

				Dim ds As New DataSet
				da.Fill(ds) : cn.Close()
				Return ds

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Dim objDataSet As New DataSet
				' The empty table is named blank and has no columns, so code that reads columns by
				' name will still fail on this fallback.
				objDataSet.Tables.Add(New DataTable("blank"))
				Return objDataSet
			End Try
		End Function

		''' <summary>
		''' Chooses insert or update by the ID: 0 or a negative ID adds a new record, any positive
		''' ID updates that record. Returns the record's ID on success and 0 on failure or when the
		''' object is Nothing.
		''' </summary>
		Public Function SaveConfigSettings(ByRef objConfigSettings As beldaVan.Transport.ConfigSettings) As Integer
			Dim intResult As Integer = 0
			If objConfigSettings Is Nothing Then Return intResult

			Try
				If objConfigSettings.IDConfigSettings <= 0 Then
					intResult = AddConfigSettings(objConfigSettings.ConfigID, objConfigSettings.Title, objConfigSettings.Name, objConfigSettings.Description, objConfigSettings.cTypes, objConfigSettings.aValue, objConfigSettings.Release, objConfigSettings.Required, objConfigSettings.IsNewer, objConfigSettings.SectionID, objConfigSettings.SectionType, objConfigSettings.SectionPortalID)
					' For example, an object with ID 0 whose insert returns 17 now carries ID 17
					' and the method returns 17; a failed insert writes 0 back into the object.
					objConfigSettings.IDConfigSettings = intResult
				Else
					Dim blnResult As Boolean = UpdateConfigSettings(objConfigSettings.IDConfigSettings, objConfigSettings.ConfigID, objConfigSettings.Title, objConfigSettings.Name, objConfigSettings.Description, objConfigSettings.cTypes, objConfigSettings.aValue, objConfigSettings.Release, objConfigSettings.Required, objConfigSettings.IsNewer, objConfigSettings.SectionID, objConfigSettings.SectionType, objConfigSettings.SectionPortalID)
					' A failed update leaves intResult at 0, so callers such as
					' SaveAllConfigSettings can treat any result above 0 as success.
					If blnResult Then
						intResult = objConfigSettings.IDConfigSettings
					End If
				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return 0
			End Try

			Return intResult
		End Function

		Public Function AddConfigSettings(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal tcType As Integer, ByVal aValue As String, ByVal Release As Integer, ByVal Required As Integer, ByVal IsNewer As Integer, ByVal SectionID As Integer, ByVal SectionType As Integer, ByVal SectionPortalID As Integer) As Integer
			Try
				Dim cn As New SqlConnection(ConnectionString)
				Dim cmd As New SqlCommand("lgk_AddConfigSettings", cn)
				cmd.CommandType = CommandType.StoredProcedure

				' The output parameter is added first; parameters are passed by name, so their
				' order in the collection does not need to match the procedure's.
				Dim paramIDConfigSettings As New SqlParameter("@IDConfigSettings", SqlDbType.Int, 4)
				paramIDConfigSettings.Direction = ParameterDirection.Output
				cmd.Parameters.Add(paramIDConfigSettings)

				Dim param As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
				param.Value = ConfigID
				cmd.Parameters.Add(param)

				Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
				paramTitle.Value = Title
				cmd.Parameters.Add(paramTitle)

				Dim paramName As New SqlParameter("@Name", SqlDbType.NVarChar, 50)
				paramName.Value = Name
				cmd.Parameters.Add(paramName)

				Dim paramDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 2000)
				paramDescription.Value = Description
				cmd.Parameters.Add(paramDescription)

				Dim paramcType As New SqlParameter("@cType", SqlDbType.Int, 4)
				paramcType.Value = tcType
				cmd.Parameters.Add(paramcType)

				Dim paramaValue As New SqlParameter("@aValue", SqlDbType.NVarChar, 400)
				paramaValue.Value = aValue
				cmd.Parameters.Add(paramaValue)

				Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				paramRelease.Value = Release
				cmd.Parameters.Add(paramRelease)

				Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				' The timestamp comes from the application server's local clock at call time, not
				' from any value supplied by the caller.
				paramLastUpdated.Value = Now
				cmd.Parameters.Add(paramLastUpdated)

				Dim paramRequired As New SqlParameter("@Required", SqlDbType.Int, 4)
				paramRequired.Value = Required
				cmd.Parameters.Add(paramRequired)

				Dim paramIsNew As New SqlParameter("@IsNew", SqlDbType.Int, 4)
				paramIsNew.Value = IsNewer
				cmd.Parameters.Add(paramIsNew)
				Dim paramSectionID As New SqlParameter("@SectionID", SqlDbType.Int, 4)
				paramSectionID.Value = SectionID
				cmd.Parameters.Add(paramSectionID)

				Dim paramSectionType As New SqlParameter("@SectionType", SqlDbType.Int, 4)
				paramSectionType.Value = SectionType
				cmd.Parameters.Add(paramSectionType)

				Dim paramSectionPortalID As New SqlParameter("@SectionPortalID", SqlDbType.Int, 4)
				paramSectionPortalID.Value = SectionPortalID
				cmd.Parameters.Add(paramSectionPortalID)

				cn.Open()
				ExecuteNonQueryAndClose(cmd)

				' The new ID is only available once the command has executed; a null output makes
				' CInt throw, which is caught below and yields 0.
				Return CInt(paramIDConfigSettings.Value)
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return 0
			End Try
		End Function

		''' <summary>
		''' Overwrites every column of the setting identified by IDConfigSettings; returns False
		''' only when an exception occurs, not when no row matches.
		''' </summary>
		Public Function UpdateConfigSettings(ByVal IDConfigSettings As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal tcType As Integer, ByVal aValue As String, ByVal Release As Integer, ByVal Required As Integer, ByVal IsNewer As Integer, ByVal SectionID As Integer, ByVal SectionType As Integer, ByVal SectionPortalID As Integer) As Boolean
			Dim blnResult As Boolean = True
			Try
				Dim cn As New SqlConnection(ConnectionString)
				Dim cmd As New SqlCommand("lgk_UpdateConfigSettings", cn)
				cmd.CommandType = CommandType.StoredProcedure

				Dim paramIDConfigSettings As New SqlParameter("@IDConfigSettings", SqlDbType.Int, 4)
				paramIDConfigSettings.Value = IDConfigSettings
				cmd.Parameters.Add(paramIDConfigSettings)

				Dim param As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
				param.Value = ConfigID
				cmd.Parameters.Add(param)

				Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
				paramTitle.Value = Title
				cmd.Parameters.Add(paramTitle)

				Dim paramName As New SqlParameter("@Name", SqlDbType.NVarChar, 50)
				paramName.Value = Name
				cmd.Parameters.Add(paramName)

				Dim paramDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 2000)
				paramDescription.Value = Description
				cmd.Parameters.Add(paramDescription)

				Dim paramcType As New SqlParameter("@cType", SqlDbType.Int, 4)
				paramcType.Value = tcType
				cmd.Parameters.Add(paramcType)

				Dim paramaValue As New SqlParameter("@aValue", SqlDbType.NVarChar, 400)
				paramaValue.Value = aValue
				cmd.Parameters.Add(paramaValue)

				Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				paramRelease.Value = Release
				cmd.Parameters.Add(paramRelease)

				Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				' LastUpdated is always reset to the current local time on update, whatever value
				' the transport object carried.
				paramLastUpdated.Value = Now
				cmd.Parameters.Add(paramLastUpdated)

				Dim paramRequired As New SqlParameter("@Required", SqlDbType.Int, 4)
				paramRequired.Value = Required
				cmd.Parameters.Add(paramRequired)

				Dim paramIsNew As New SqlParameter("@IsNew", SqlDbType.Int, 4)
				paramIsNew.Value = IsNewer
				cmd.Parameters.Add(paramIsNew)

				Dim paramSectionID As New SqlParameter("@SectionID", SqlDbType.Int, 4)
				paramSectionID.Value = SectionID
				cmd.Parameters.Add(paramSectionID)

				Dim paramSectionType As New SqlParameter("@SectionType", SqlDbType.Int, 4)
				paramSectionType.Value = SectionType
				cmd.Parameters.Add(paramSectionType)

				Dim paramSectionPortalID As New SqlParameter("@SectionPortalID", SqlDbType.Int, 4)
				paramSectionPortalID.Value = SectionPortalID
				cmd.Parameters.Add(paramSectionPortalID)

				cn.Open()
				ExecuteNonQueryAndClose(cmd)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				blnResult = False
			End Try

			Return blnResult
		End Function

		Public Function FlipConfigSettingsRelease(ByVal IDConfigSettings As Integer) As Integer
			Try
				Dim cn As New SqlConnection(ConnectionString)
				Dim cmd As New SqlCommand("lgk_FlipConfigSettingsRelease", cn)
				cmd.CommandType = CommandType.StoredProcedure

				Dim param As New SqlParameter("@IDConfigSettings", SqlDbType.Int, 4)
				param.Value = IDConfigSettings
				cmd.Parameters.Add(param)

				Dim paramrelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				paramrelease.Direction = ParameterDirection.Output
				cmd.Parameters.Add(paramrelease)

				cn.Open()
				ExecuteNonQueryAndClose(cmd)

				Return CInt(paramrelease.Value)
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return 0
			End Try
		End Function

		Public Function CopyConfigSettings(ByVal IDConfigSettings As Integer) As Integer
			Try
				Dim cn As New SqlConnection(ConnectionString)
				Dim cmd As New SqlCommand("lgk_CopyConfigSettings", cn)
				cmd.CommandType = CommandType.StoredProcedure

				Dim param As New SqlParameter("@IDConfigSettings", SqlDbType.Int, 4)
				param.Value = IDConfigSettings
				cmd.Parameters.Add(param)

				Dim paramNew_IDConfigSettings As New SqlParameter("@New_IDConfigSettings", SqlDbType.Int, 4)
				paramNew_IDConfigSettings.Direction = ParameterDirection.Output
				cmd.Parameters.Add(paramNew_IDConfigSettings)

				cn.Open()
				ExecuteNonQueryAndClose(cmd)

				Return CInt(paramNew_IDConfigSettings.Value)
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return 0
			End Try
		End Function

		''' <summary>
		''' Returns an open reader over all settings of one config; the caller must close it to
		''' release the connection opened here.
		''' </summary>
		Public Function GetConfigSettingsSR(ByVal ConfigID As Integer) As SqlDataReader
			Dim cn As New SqlConnection(ConnectionString)
			Dim cmd As New SqlCommand("lgk_GetConfigSettings", cn)
			cmd.CommandType = CommandType.StoredProcedure

			Dim param As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
			param.Value = ConfigID
			cmd.Parameters.Add(param)

			cn.Open()
			Return ExecuteReaderOrClose(cmd)
		End Function

		''' <summary>
		''' Builds an array of transport objects from GetConfigSettingsDS; returns Nothing rather
		''' than an empty array when the config has no settings.
		''' </summary>
		Public Function GetConfigSettingsOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigSettings()
			Try
				Dim ds As DataSet = GetConfigSettingsDS(ConfigID)
				Dim dv As New DataView(ds.Tables(0))
				If dv.Count > 0 Then
					' The array is sized from the row count, so indexes 0 to Count - 1 are filled
					' one per row in the order the procedure returned them.
					Dim arrConfigSettings(dv.Count - 1) As beldaVan.Transport.ConfigSettings
					Dim drv As DataRowView
					Dim intCounter As Integer = 0
					For Each drv In dv
						' The constructor's positional arguments must follow this exact order; the
						' cType and IsNew columns feed the type and IsNewer positions.
						arrConfigSettings(intCounter) = New beldaVan.Transport.ConfigSettings(CType(drv("IDConfigSettings"), Integer), CType(drv("ConfigID"), Integer), CType(drv("Title"), String), CType(drv("Name"), String), CType(drv("Description"), String), CType(drv("cType"), Integer), CType(drv("aValue"), String), CType(drv("Release"), Integer), _
							CType(drv("LastUpdated"), Date), CType(drv("Required"), Integer), CType(drv("IsNew"), Integer), CType(drv("SectionID"), Integer), CType(drv("SectionType"), Integer), CType(drv("SectionPortalID"), Integer))
						intCounter += 1
					Next
					Return arrConfigSettings
				Else
					Return Nothing
				End If

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				' Errors during loading or conversion also return Nothing, so the caller cannot
				' tell an empty config from a failed read.
				Return Nothing
			End Try
		End Function

		''' <summary>
		''' Buffers all settings of one config into a DataSet; unlike the OBJ variant it has no
		''' error handling, so database errors go to the caller.
		''' </summary>
		Public Function GetConfigSettingsDS(ByVal ConfigID As Integer) As DataSet
			Dim cn As New SqlConnection(ConnectionString)
			Dim da As New SqlDataAdapter("lgk_GetConfigSettings", cn)
			da.SelectCommand.CommandType = CommandType.StoredProcedure

			Dim param As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
			param.Value = ConfigID
			da.SelectCommand.Parameters.Add(param)

			Dim ds As New DataSet
			da.Fill(ds) : cn.Close()
			Return ds
		End Function

		''' <summary>
		''' Returns an open reader for one setting; when an error is published rather than thrown
		''' the result is Nothing, so callers should check for it before reading.
		''' </summary>
		Public Function GetSingleConfigSettings(ByVal IDConfigSettings As Integer) As SqlDataReader
			Try
				Dim cn As New SqlConnection(ConnectionString)
				Dim cmd As New SqlCommand("lgk_GetSingleConfigSettings", cn)
				cmd.CommandType = CommandType.StoredProcedure

				Dim param As New SqlParameter("@IDConfigSettings", SqlDbType.Int, 4)
				param.Value = IDConfigSettings
				cmd.Parameters.Add(param)

				cn.Open()
				Dim dr As SqlDataReader = ExecuteReaderOrClose(cmd)

				Return dr
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				Return Nothing
			End Try
		End Function

	End Class
End Namespace
