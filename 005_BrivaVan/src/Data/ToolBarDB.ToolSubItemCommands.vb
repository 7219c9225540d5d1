' Saves tool sub-item rows through three SQL Server stored procedures. One inserts a row and
' returns its new ID from an output parameter. One rewrites an existing row selected by ID. One
' asks the database to change a row's Release value and returns the value it reports. Each method
' builds its own SqlConnection from mConnection inside a Using block, adds typed parameters named
' after the procedure's own, runs ExecuteNonQuery, and shares no state with the other calls.
' Exceptions go to RaiseError or ExceptionManager depending on ThrowErrors, and a method whose
' Catch runs to the end returns 0 or False.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.Practices.EnterpriseLibrary.Caching

Namespace Data
	Partial Public Class ToolBarDB
		Inherits beldaVan.Data.Base

#Region " ToolSubItems "
#Region " AddToolSubItem "
		'***
		'* ADDS A TO A DATABASE ENTRY FOR THE CURRENTLY SELECTED Item
		'***
		Public Function AddToolSubItem(ByVal ToolItemID As Integer, ByVal iName As String, ByVal Title As String, ByVal iAlt As String, ByVal Sort As Integer, ByVal AppendVars As String, ByVal tabType As Integer, ByVal tabItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal PortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String, ByVal RequireLogin As Integer, ByVal Release As Integer, ByVal iURL As String, ByVal ShowTitle As Boolean, ByVal ShowImage As Boolean, ByVal iCausesValidation As Boolean, ByVal iClientSideOnClick As String, ByVal iCssDown As String, ByVal iCssOver As String, ByVal iHeight As String, ByVal iID As String, ByVal iImage As String, ByVal iImageDown As String, ByVal iImageOver As String, ByVal iIsDisabled As Boolean, ByVal iItemType As Integer, ByVal iShortCut As String, ByVal iLIcon As String, ByVal iLIconDown As String, ByVal iLIconOver As String, ByVal iLIconWidth As Integer, ByVal iLIconHeight As Integer, ByVal iRIcon As String, ByVal iRIconDown As String, ByVal iRIconOver As String, ByVal iRIconWidth As Integer, ByVal iRIconHeight As Integer, ByVal NoWrap As Boolean, ByVal iSearchText As String, ByVal iSCssDown As String, ByVal iSCssOver As String, ByVal iSImage As String, ByVal iSImageDown As String, ByVal iSImageOver As String, ByVal iSLIcon As String, ByVal iSLIconDown As String, ByVal iSLIconOver As String, ByVal iSRIcon As String, ByVal iSRIconDown As String, ByVal iSRIconOver As String, ByVal iURLTarget As String, ByVal iCss As String, ByVal iSCss As String, ByVal iTextAlign As Integer, ByVal iWidth As String) As Integer

			' Returns the ID that lgk_AddToolSubItem writes into @IDToolSubItem for the inserted
			' row. The result is 0 when opening, executing or reading the result throws and the
			' Catch block then runs to its end.
			Try
				' A new connection is built from the mConnection string on every call, and End
				' Using disposes it whether the method finishes normally or leaves through the
				' Catch, so no connection outlives a call.
				Using myConnection As New SqlConnection(mConnection)
				' The command text is a procedure name, not SQL. Under
				' CommandType.StoredProcedure, SqlClient binds each parameter by its name, so
				' every "@..." name below must match the procedure's declaration exactly, while
				' the order of the Add calls does not matter.
				Dim myCommand As New SqlCommand("lgk_AddToolSubItem", myConnection)
				myCommand.CommandType = CommandType.StoredProcedure

				' This parameter is output-only: nothing is sent for it, and the procedure fills
				' it with the new row's ID. That value is read back once ExecuteNonQuery has
				' returned.
				Dim paramIDToolSubItem As New SqlParameter("@IDToolSubItem", SqlDbType.Int, 4)
				paramIDToolSubItem.Direction = ParameterDirection.Output
				myCommand.Parameters.Add(paramIDToolSubItem)

				' The pattern repeats for every field below: create the parameter with its SQL
				' type and size, copy the matching argument into Value, then add it to the
				' command.
				Dim paramToolItemID As New SqlParameter("@ToolItemID", SqlDbType.Int, 4)
				paramToolItemID.Value = ToolItemID
				myCommand.Parameters.Add(paramToolItemID)

				' For NVarChar input parameters the Size caps what is transmitted. A longer string
				' is cut to that many characters, so a 160-character iName reaches the procedure
				' as its first 150.
				Dim paramiName As New SqlParameter("@iName", SqlDbType.NVarChar, 150)
				paramiName.Value = iName
				myCommand.Parameters.Add(paramiName)

				' Title may carry up to 4000 characters, the largest fixed NVarChar size SQL
				' Server accepts. Anything beyond that is cut before sending.
				Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 4000)
				paramTitle.Value = Title
				myCommand.Parameters.Add(paramTitle)

				Dim paramiAlt As New SqlParameter("@iAlt", SqlDbType.NVarChar, 400)
				paramiAlt.Value = iAlt
				myCommand.Parameters.Add(paramiAlt)

				Dim paramSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
				paramSort.Value = Sort
				myCommand.Parameters.Add(paramSort)

				Dim paramAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
				paramAppendVars.Value = AppendVars
				myCommand.Parameters.Add(paramAppendVars)

				Dim paramtabType As New SqlParameter("@tabType", SqlDbType.Int, 4)
				paramtabType.Value = tabType
				myCommand.Parameters.Add(paramtabType)

				Dim paramtabItemID As New SqlParameter("@tabItemID", SqlDbType.Int, 4)
				paramtabItemID.Value = tabItemID
				myCommand.Parameters.Add(paramtabItemID)

				' Selected, like EnableCounts and RequireLogin below, is taken as an Integer and
				' sent as Int unchanged. Unlike the Boolean flags, any number the caller passes
				' reaches the procedure as it is.
				Dim paramSelected As New SqlParameter("@Selected", SqlDbType.Int, 4)
				paramSelected.Value = Selected
				myCommand.Parameters.Add(paramSelected)

				Dim paramInternal As New SqlParameter("@Internal", SqlDbType.Bit, 1)
				' Boolean flags go to Bit parameters as 0 or 1. In VB, CInt(True) is -1, which
				' Math.Abs turns into 1, while CInt(False) is 0 and stays 0. Every Bit parameter
				' in this file is converted the same way.
				paramInternal.Value = Math.Abs(CInt(Internal))
				myCommand.Parameters.Add(paramInternal)

				Dim paramTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
				paramTabID.Value = TabID
				myCommand.Parameters.Add(paramTabID)

				Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
				paramElementsID.Value = ElementsID
				myCommand.Parameters.Add(paramElementsID)

				Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
				paramPortalID.Value = PortalID
				myCommand.Parameters.Add(paramPortalID)

				Dim paramEnableCounts As New SqlParameter("@EnableCounts", SqlDbType.Int, 4)
				paramEnableCounts.Value = EnableCounts
				myCommand.Parameters.Add(paramEnableCounts)

				Dim paramspCountType As New SqlParameter("@spCountType", SqlDbType.NVarChar, 50)
				paramspCountType.Value = spCountType
				myCommand.Parameters.Add(paramspCountType)

				' AuthorizedRoles is a single string of up to 500 characters, passed through as
				' given. This method does not parse or check it.
				Dim paramAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
				paramAuthorizedRoles.Value = AuthorizedRoles
				myCommand.Parameters.Add(paramAuthorizedRoles)

				Dim paramRequireLogin As New SqlParameter("@RequireLogin", SqlDbType.Int, 4)
				paramRequireLogin.Value = RequireLogin
				myCommand.Parameters.Add(paramRequireLogin)

				Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				paramRelease.Value = Release
				myCommand.Parameters.Add(paramRelease)

				Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				' The timestamp comes from Now() on the machine running this code, in its local
				' time, not from the database server's clock. Callers cannot set it.
				paramLastUpdated.Value = Now()
				myCommand.Parameters.Add(paramLastUpdated)

				Dim paramiURL As New SqlParameter("@iURL", SqlDbType.NVarChar, 400)
				paramiURL.Value = iURL
				myCommand.Parameters.Add(paramiURL)

				Dim paramShowTitle As New SqlParameter("@ShowTitle", SqlDbType.Bit, 1)
				paramShowTitle.Value = Math.Abs(CInt(ShowTitle))
				myCommand.Parameters.Add(paramShowTitle)

				Dim paramShowImage As New SqlParameter("@ShowImage", SqlDbType.Bit, 1)
				paramShowImage.Value = Math.Abs(CInt(ShowImage))
				myCommand.Parameters.Add(paramShowImage)

				Dim paramiCausesValidation As New SqlParameter("@iCausesValidation", SqlDbType.Bit, 1)
				paramiCausesValidation.Value = Math.Abs(CInt(iCausesValidation))
				myCommand.Parameters.Add(paramiCausesValidation)

				Dim paramiClientSideOnClick As New SqlParameter("@iClientSideOnClick", SqlDbType.NVarChar, 50)
				paramiClientSideOnClick.Value = iClientSideOnClick
				myCommand.Parameters.Add(paramiClientSideOnClick)

				Dim paramiCssDown As New SqlParameter("@iCssDown", SqlDbType.NVarChar, 50)
				paramiCssDown.Value = iCssDown
				myCommand.Parameters.Add(paramiCssDown)

				Dim paramiCssOver As New SqlParameter("@iCssOver", SqlDbType.NVarChar, 50)
				paramiCssOver.Value = iCssOver
				myCommand.Parameters.Add(paramiCssOver)

				Dim paramiHeight As New SqlParameter("@iHeight", SqlDbType.NVarChar, 50)
				paramiHeight.Value = iHeight
				myCommand.Parameters.Add(paramiHeight)

				Dim paramiID As New SqlParameter("@iID", SqlDbType.NVarChar, 50)
				paramiID.Value = iID
				myCommand.Parameters.Add(paramiID)

				Dim paramiImage As New SqlParameter("@iImage", SqlDbType.NVarChar, 400)
				paramiImage.Value = iImage
				myCommand.Parameters.Add(paramiImage)

				Dim paramiImageDown As New SqlParameter("@iImageDown", SqlDbType.NVarChar, 400)
				paramiImageDown.Value = iImageDown
				myCommand.Parameters.Add(paramiImageDown)

				Dim paramiImageOver As New SqlParameter("@iImageOver", SqlDbType.NVarChar, 400)
				paramiImageOver.Value = iImageOver
				myCommand.Parameters.Add(paramiImageOver)

				Dim paramiIsDisabled As New SqlParameter("@iIsDisabled", SqlDbType.Bit, 1)
				paramiIsDisabled.Value = Math.Abs(CInt(iIsDisabled))
				myCommand.Parameters.Add(paramiIsDisabled)

				Dim paramiItemType As New SqlParameter("@iItemType", SqlDbType.Int, 4)
				paramiItemType.Value = iItemType
				myCommand.Parameters.Add(paramiItemType)

				' The shortcut text is capped at 20 characters by the parameter size.
				Dim paramiShortCut As New SqlParameter("@iShortCut", SqlDbType.NVarChar, 20)
				paramiShortCut.Value = iShortCut
				myCommand.Parameters.Add(paramiShortCut)

				Dim paramiLIcon As New SqlParameter("@iLIcon", SqlDbType.NVarChar, 400)
				paramiLIcon.Value = iLIcon
				myCommand.Parameters.Add(paramiLIcon)

				Dim paramiLIconDown As New SqlParameter("@iLIconDown", SqlDbType.NVarChar, 400)
				paramiLIconDown.Value = iLIconDown
				myCommand.Parameters.Add(paramiLIconDown)

				Dim paramiLIconOver As New SqlParameter("@iLIconOver", SqlDbType.NVarChar, 400)
				paramiLIconOver.Value = iLIconOver
				myCommand.Parameters.Add(paramiLIconOver)

				' The icon widths and heights are Integers sent as Int. The element height and
				' width, by contrast, travel as strings (@iHeight, @iWidth).
				Dim paramiLIconWidth As New SqlParameter("@iLIconWidth", SqlDbType.Int, 4)
				paramiLIconWidth.Value = iLIconWidth
				myCommand.Parameters.Add(paramiLIconWidth)

				Dim paramiLIconHeight As New SqlParameter("@iLIconHeight", SqlDbType.Int, 4)
				paramiLIconHeight.Value = iLIconHeight
				myCommand.Parameters.Add(paramiLIconHeight)

				Dim paramiRIcon As New SqlParameter("@iRIcon", SqlDbType.NVarChar, 400)
				paramiRIcon.Value = iRIcon
				myCommand.Parameters.Add(paramiRIcon)

				Dim paramiRIconDown As New SqlParameter("@iRIconDown", SqlDbType.NVarChar, 400)
				paramiRIconDown.Value = iRIconDown
				myCommand.Parameters.Add(paramiRIconDown)

				Dim paramiRIconOver As New SqlParameter("@iRIconOver", SqlDbType.NVarChar, 400)
				paramiRIconOver.Value = iRIconOver
				myCommand.Parameters.Add(paramiRIconOver)

				Dim paramiRIconWidth As New SqlParameter("@iRIconWidth", SqlDbType.Int, 4)
				paramiRIconWidth.Value = iRIconWidth
				myCommand.Parameters.Add(paramiRIconWidth)

				Dim paramiRIconHeight As New SqlParameter("@iRIconHeight", SqlDbType.Int, 4)
				paramiRIconHeight.Value = iRIconHeight
				myCommand.Parameters.Add(paramiRIconHeight)

				Dim paramNoWrap As New SqlParameter("@NoWrap", SqlDbType.Bit, 1)
				paramNoWrap.Value = Math.Abs(CInt(NoWrap))
				myCommand.Parameters.Add(paramNoWrap)

				Dim paramiSearchText As New SqlParameter("@iSearchText", SqlDbType.NVarChar, 100)
				paramiSearchText.Value = iSearchText
				myCommand.Parameters.Add(paramiSearchText)

				Dim paramiSCssDown As New SqlParameter("@iSCssDown", SqlDbType.NVarChar, 50)
				paramiSCssDown.Value = iSCssDown
				myCommand.Parameters.Add(paramiSCssDown)

				Dim paramiSCssOver As New SqlParameter("@iSCssOver", SqlDbType.NVarChar, 50)
				paramiSCssOver.Value = iSCssOver
				myCommand.Parameters.Add(paramiSCssOver)

				Dim paramiSImage As New SqlParameter("@iSImage", SqlDbType.NVarChar, 400)
				paramiSImage.Value = iSImage
				myCommand.Parameters.Add(paramiSImage)

				Dim paramiSImageDown As New SqlParameter("@iSImageDown", SqlDbType.NVarChar, 400)
				paramiSImageDown.Value = iSImageDown
				myCommand.Parameters.Add(paramiSImageDown)

				Dim paramiSImageOver As New SqlParameter("@iSImageOver", SqlDbType.NVarChar, 400)
				paramiSImageOver.Value = iSImageOver
				myCommand.Parameters.Add(paramiSImageOver)

				Dim paramiSLIcon As New SqlParameter("@iSLIcon", SqlDbType.NVarChar, 400)
				paramiSLIcon.Value = iSLIcon
				myCommand.Parameters.Add(paramiSLIcon)

				Dim paramiSLIconDown As New SqlParameter("@iSLIconDown", SqlDbType.NVarChar, 400)
				paramiSLIconDown.Value = iSLIconDown
				myCommand.Parameters.Add(paramiSLIconDown)

				Dim paramiSLIconOver As New SqlParameter("@iSLIconOver", SqlDbType.NVarChar, 400)
				paramiSLIconOver.Value = iSLIconOver
				myCommand.Parameters.Add(paramiSLIconOver)

				Dim paramiSRIcon As New SqlParameter("@iSRIcon", SqlDbType.NVarChar, 400)
				paramiSRIcon.Value = iSRIcon
				myCommand.Parameters.Add(paramiSRIcon)

				Dim paramiSRIconDown As New SqlParameter("@iSRIconDown", SqlDbType.NVarChar, 400)
				paramiSRIconDown.Value = iSRIconDown
				myCommand.Parameters.Add(paramiSRIconDown)

				Dim paramiSRIconOver As New SqlParameter("@iSRIconOver", SqlDbType.NVarChar, 400)
				paramiSRIconOver.Value = iSRIconOver
				myCommand.Parameters.Add(paramiSRIconOver)

				Dim paramiURLTarget As New SqlParameter("@iURLTarget", SqlDbType.NVarChar, 50)
				paramiURLTarget.Value = iURLTarget
				myCommand.Parameters.Add(paramiURLTarget)

				Dim paramiCss As New SqlParameter("@iCss", SqlDbType.NVarChar, 50)
				paramiCss.Value = iCss
				myCommand.Parameters.Add(paramiCss)

				Dim paramiSCss As New SqlParameter("@iSCss", SqlDbType.NVarChar, 50)
				paramiSCss.Value = iSCss
				myCommand.Parameters.Add(paramiSCss)

				Dim paramiTextAlign As New SqlParameter("@iTextAlign", SqlDbType.Int, 4)
				paramiTextAlign.Value = iTextAlign
				myCommand.Parameters.Add(paramiTextAlign)

				' @iWidth is limited to 4 characters. A value such as "100%" or "250" fits, and a
				' longer string is cut to its first four.
				Dim paramiWidth As New SqlParameter("@iWidth", SqlDbType.NVarChar, 4)
				paramiWidth.Value = iWidth
				myCommand.Parameters.Add(paramiWidth)

				' Opening this late keeps the connection closed while the parameters are built.
				myConnection.Open()
				' The rows-affected count that ExecuteNonQuery returns is discarded. The method's
				' result comes only from the output parameter.
				myCommand.ExecuteNonQuery()

				' Value is an Object and is converted to Integer on assignment. If the procedure
				' leaves the output as DBNull, that conversion throws InvalidCastException inside
				' the Try, and the method returns 0.
				AddToolSubItem = paramIDToolSubItem.Value
				End Using

			Catch Ex As Exception
				' ThrowErrors chooses the route for the exception. When set, it goes to RaiseError
				' with this instance as the source. Otherwise it is published through the
				' Exception Management Application Block's ExceptionManager, and execution carries
				' on.
				If ThrowErrors Then
					RaiseError(Me, Ex)
				Else
					ExceptionManager.Publish(Ex)
				End If
				' Runs after either branch above returns and marks the failure for the caller with
				' 0 in place of an ID.
				AddToolSubItem = 0
			End Try
		End Function
#End Region

#Region " UpdateToolSubItem "
		'***
		'* Updates a listed Item
		'***
		Public Function UpdateToolSubItem(ByVal IDToolSubItem As Integer, ByVal ToolItemID As Integer, ByVal iName As String, ByVal Title As String, ByVal iAlt As String, ByVal Sort As Integer, ByVal AppendVars As String, ByVal tabType As Integer, ByVal tabItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal PortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String, ByVal RequireLogin As Integer, ByVal Release As Integer, ByVal iURL As String, ByVal ShowTitle As Boolean, ByVal ShowImage As Boolean, ByVal iCausesValidation As Boolean, ByVal iClientSideOnClick As String, ByVal iCssDown As String, ByVal iCssOver As String, ByVal iHeight As String, ByVal iID As String, ByVal iImage As String, ByVal iImageDown As String, ByVal iImageOver As String, ByVal iIsDisabled As Boolean, ByVal iItemType As Integer, ByVal iShortCut As String, ByVal iLIcon As String, ByVal iLIconDown As String, ByVal iLIconOver As String, ByVal iLIconWidth As Integer, ByVal iLIconHeight As Integer, ByVal iRIcon As String, ByVal iRIconDown As String, ByVal iRIconOver As String, ByVal iRIconWidth As Integer, ByVal iRIconHeight As Integer, ByVal NoWrap As Boolean, ByVal iSearchText As String, ByVal iSCssDown As String, ByVal iSCssOver As String, ByVal iSImage As String, ByVal iSImageDown As String, ByVal iSImageOver As String, ByVal iSLIcon As String, ByVal iSLIconDown As String, ByVal iSLIconOver As String, ByVal iSRIcon As String, ByVal iSRIconDown As String, ByVal iSRIconOver As String, ByVal iURLTarget As String, ByVal iCss As String, ByVal iSCss As String, ByVal iTextAlign As Integer, ByVal iWidth As String) As Boolean

			' Success is assumed up front, and only the Catch changes the result to False. Because
			' the affected-row count is not checked, a call whose ID matches no row still returns
			' True.
			UpdateToolSubItem = True
			Try
				' As in AddToolSubItem, each call opens and disposes its own connection from
				' mConnection.
				Using myConnection As New SqlConnection(mConnection)
				' lgk_UpdateToolSubItem receives the same named parameters as the add procedure,
				' except that @IDToolSubItem is an input here.
				Dim myCommand As New SqlCommand("lgk_UpdateToolSubItem", myConnection)
				myCommand.CommandType = CommandType.StoredProcedure

				' The row ID is sent as input and selects which row the procedure updates. Every
				' other field is sent on each call as well, and the method has no way to leave one
				' out.
				Dim paramIDToolSubItem As New SqlParameter("@IDToolSubItem", SqlDbType.Int, 4)
				paramIDToolSubItem.Value = IDToolSubItem
				myCommand.Parameters.Add(paramIDToolSubItem)

				Dim paramToolItemID As New SqlParameter("@ToolItemID", SqlDbType.Int, 4)
				paramToolItemID.Value = ToolItemID
				myCommand.Parameters.Add(paramToolItemID)

				Dim paramiName As New SqlParameter("@iName", SqlDbType.NVarChar, 150)
				paramiName.Value = iName
				myCommand.Parameters.Add(paramiName)

				Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 4000)
				paramTitle.Value = Title
				myCommand.Parameters.Add(paramTitle)

				Dim paramiAlt As New SqlParameter("@iAlt", SqlDbType.NVarChar, 400)
				paramiAlt.Value = iAlt
				myCommand.Parameters.Add(paramiAlt)

				Dim paramSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
				paramSort.Value = Sort
				myCommand.Parameters.Add(paramSort)

				Dim paramAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
				paramAppendVars.Value = AppendVars
				myCommand.Parameters.Add(paramAppendVars)

				Dim paramtabType As New SqlParameter("@tabType", SqlDbType.Int, 4)
				paramtabType.Value = tabType
				myCommand.Parameters.Add(paramtabType)

				Dim paramtabItemID As New SqlParameter("@tabItemID", SqlDbType.Int, 4)
				paramtabItemID.Value = tabItemID
				myCommand.Parameters.Add(paramtabItemID)

				Dim paramSelected As New SqlParameter("@Selected", SqlDbType.Int, 4)
				paramSelected.Value = Selected
				myCommand.Parameters.Add(paramSelected)

				Dim paramInternal As New SqlParameter("@Internal", SqlDbType.Bit, 1)
				' Same Bit conversion as in AddToolSubItem: True is sent as 1, False as 0.
				paramInternal.Value = Math.Abs(CInt(Internal))
				myCommand.Parameters.Add(paramInternal)

				Dim paramTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
				paramTabID.Value = TabID
				myCommand.Parameters.Add(paramTabID)

				Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
				paramElementsID.Value = ElementsID
				myCommand.Parameters.Add(paramElementsID)

				Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
				paramPortalID.Value = PortalID
				myCommand.Parameters.Add(paramPortalID)

				Dim paramEnableCounts As New SqlParameter("@EnableCounts", SqlDbType.Int, 4)
				paramEnableCounts.Value = EnableCounts
				myCommand.Parameters.Add(paramEnableCounts)

				Dim paramspCountType As New SqlParameter("@spCountType", SqlDbType.NVarChar, 50)
				paramspCountType.Value = spCountType
				myCommand.Parameters.Add(paramspCountType)

				Dim paramAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
				paramAuthorizedRoles.Value = AuthorizedRoles
				myCommand.Parameters.Add(paramAuthorizedRoles)

				Dim paramRequireLogin As New SqlParameter("@RequireLogin", SqlDbType.Int, 4)
				paramRequireLogin.Value = RequireLogin
				myCommand.Parameters.Add(paramRequireLogin)

				Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				paramRelease.Value = Release
				myCommand.Parameters.Add(paramRelease)

				Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				' @LastUpdated is refreshed from Now() on every update, whichever fields actually
				' changed.
				paramLastUpdated.Value = Now()
				myCommand.Parameters.Add(paramLastUpdated)

				Dim paramiURL As New SqlParameter("@iURL", SqlDbType.NVarChar, 400)
				paramiURL.Value = iURL
				myCommand.Parameters.Add(paramiURL)

				Dim paramShowTitle As New SqlParameter("@ShowTitle", SqlDbType.Bit, 1)
				paramShowTitle.Value = Math.Abs(CInt(ShowTitle))
				myCommand.Parameters.Add(paramShowTitle)

				Dim paramShowImage As New SqlParameter("@ShowImage", SqlDbType.Bit, 1)
				paramShowImage.Value = Math.Abs(CInt(ShowImage))
				myCommand.Parameters.Add(paramShowImage)

				Dim paramiCausesValidation As New SqlParameter("@iCausesValidation", SqlDbType.Bit, 1)
				paramiCausesValidation.Value = Math.Abs(CInt(iCausesValidation))
				myCommand.Parameters.Add(paramiCausesValidation)

				Dim paramiClientSideOnClick As New SqlParameter("@iClientSideOnClick", SqlDbType.NVarChar, 50)
				paramiClientSideOnClick.Value = iClientSideOnClick
				myCommand.Parameters.Add(paramiClientSideOnClick)

				Dim paramiCssDown As New SqlParameter("@iCssDown", SqlDbType.NVarChar, 50)
				paramiCssDown.Value = iCssDown
				myCommand.Parameters.Add(paramiCssDown)

				Dim paramiCssOver As New SqlParameter("@iCssOver", SqlDbType.NVarChar, 50)
				paramiCssOver.Value = iCssOver
				myCommand.Parameters.Add(paramiCssOver)

				Dim paramiHeight As New SqlParameter("@iHeight", SqlDbType.NVarChar, 50)
				paramiHeight.Value = iHeight
				myCommand.Parameters.Add(paramiHeight)

				Dim paramiID As New SqlParameter("@iID", SqlDbType.NVarChar, 50)
				paramiID.Value = iID
				myCommand.Parameters.Add(paramiID)

				Dim paramiImage As New SqlParameter("@iImage", SqlDbType.NVarChar, 400)
				paramiImage.Value = iImage
				myCommand.Parameters.Add(paramiImage)

				Dim paramiImageDown As New SqlParameter("@iImageDown", SqlDbType.NVarChar, 400)
				paramiImageDown.Value = iImageDown
				myCommand.Parameters.Add(paramiImageDown)

				Dim paramiImageOver As New SqlParameter("@iImageOver", SqlDbType.NVarChar, 400)
				paramiImageOver.Value = iImageOver
				myCommand.Parameters.Add(paramiImageOver)

				Dim paramiIsDisabled As New SqlParameter("@iIsDisabled", SqlDbType.Bit, 1)
				paramiIsDisabled.Value = Math.Abs(CInt(iIsDisabled))
				myCommand.Parameters.Add(paramiIsDisabled)

				Dim paramiItemType As New SqlParameter("@iItemType", SqlDbType.Int, 4)
				paramiItemType.Value = iItemType
				myCommand.Parameters.Add(paramiItemType)

				Dim paramiShortCut As New SqlParameter("@iShortCut", SqlDbType.NVarChar, 20)
				paramiShortCut.Value = iShortCut
				myCommand.Parameters.Add(paramiShortCut)

				Dim paramiLIcon As New SqlParameter("@iLIcon", SqlDbType.NVarChar, 400)
				paramiLIcon.Value = iLIcon
				myCommand.Parameters.Add(paramiLIcon)

				Dim paramiLIconDown As New SqlParameter("@iLIconDown", SqlDbType.NVarChar, 400)
				paramiLIconDown.Value = iLIconDown
				myCommand.Parameters.Add(paramiLIconDown)

				Dim paramiLIconOver As New SqlParameter("@iLIconOver", SqlDbType.NVarChar, 400)
				paramiLIconOver.Value = iLIconOver
				myCommand.Parameters.Add(paramiLIconOver)

				Dim paramiLIconWidth As New SqlParameter("@iLIconWidth", SqlDbType.Int, 4)
				paramiLIconWidth.Value = iLIconWidth
				myCommand.Parameters.Add(paramiLIconWidth)

				Dim paramiLIconHeight As New SqlParameter("@iLIconHeight", SqlDbType.Int, 4)
				paramiLIconHeight.Value = iLIconHeight
				myCommand.Parameters.Add(paramiLIconHeight)

				Dim paramiRIcon As New SqlParameter("@iRIcon", SqlDbType.NVarChar, 400)
				paramiRIcon.Value = iRIcon
				myCommand.Parameters.Add(paramiRIcon)

				Dim paramiRIconDown As New SqlParameter("@iRIconDown", SqlDbType.NVarChar, 400)
				paramiRIconDown.Value = iRIconDown
				myCommand.Parameters.Add(paramiRIconDown)

				Dim paramiRIconOver As New SqlParameter("@iRIconOver", SqlDbType.NVarChar, 400)
				paramiRIconOver.Value = iRIconOver
				myCommand.Parameters.Add(paramiRIconOver)

				Dim paramiRIconWidth As New SqlParameter("@iRIconWidth", SqlDbType.Int, 4)
				paramiRIconWidth.Value = iRIconWidth
				myCommand.Parameters.Add(paramiRIconWidth)

				Dim paramiRIconHeight As New SqlParameter("@iRIconHeight", SqlDbType.Int, 4)
				paramiRIconHeight.Value = iRIconHeight
				myCommand.Parameters.Add(paramiRIconHeight)

				Dim paramNoWrap As New SqlParameter("@NoWrap", SqlDbType.Bit, 1)
				paramNoWrap.Value = Math.Abs(CInt(NoWrap))
				myCommand.Parameters.Add(paramNoWrap)

				Dim paramiSearchText As New SqlParameter("@iSearchText", SqlDbType.NVarChar, 100)
				paramiSearchText.Value = iSearchText
				myCommand.Parameters.Add(paramiSearchText)

				Dim paramiSCssDown As New SqlParameter("@iSCssDown", SqlDbType.NVarChar, 50)
				paramiSCssDown.Value = iSCssDown
				myCommand.Parameters.Add(paramiSCssDown)

				Dim paramiSCssOver As New SqlParameter("@iSCssOver", SqlDbType.NVarChar, 50)
				paramiSCssOver.Value = iSCssOver
				myCommand.Parameters.Add(paramiSCssOver)

				Dim paramiSImage As New SqlParameter("@iSImage", SqlDbType.NVarChar, 400)
				paramiSImage.Value = iSImage
				myCommand.Parameters.Add(paramiSImage)

				Dim paramiSImageDown As New SqlParameter("@iSImageDown", SqlDbType.NVarChar, 400)
				paramiSImageDown.Value = iSImageDown
				myCommand.Parameters.Add(paramiSImageDown)

				Dim paramiSImageOver As New SqlParameter("@iSImageOver", SqlDbType.NVarChar, 400)
				paramiSImageOver.Value = iSImageOver
				myCommand.Parameters.Add(paramiSImageOver)

				Dim paramiSLIcon As New SqlParameter("@iSLIcon", SqlDbType.NVarChar, 400)
				paramiSLIcon.Value = iSLIcon
				myCommand.Parameters.Add(paramiSLIcon)

				Dim paramiSLIconDown As New SqlParameter("@iSLIconDown", SqlDbType.NVarChar, 400)
				paramiSLIconDown.Value = iSLIconDown
				myCommand.Parameters.Add(paramiSLIconDown)

				Dim paramiSLIconOver As New SqlParameter("@iSLIconOver", SqlDbType.NVarChar, 400)
				paramiSLIconOver.Value = iSLIconOver
				myCommand.Parameters.Add(paramiSLIconOver)

				Dim paramiSRIcon As New SqlParameter("@iSRIcon", SqlDbType.NVarChar, 400)
				paramiSRIcon.Value = iSRIcon
				myCommand.Parameters.Add(paramiSRIcon)

				Dim paramiSRIconDown As New SqlParameter("@iSRIconDown", SqlDbType.NVarChar, 400)
				paramiSRIconDown.Value = iSRIconDown
				myCommand.Parameters.Add(paramiSRIconDown)

				Dim paramiSRIconOver As New SqlParameter("@iSRIconOver", SqlDbType.NVarChar, 400)
				paramiSRIconOver.Value = iSRIconOver
				myCommand.Parameters.Add(paramiSRIconOver)

				Dim paramiURLTarget As New SqlParameter("@iURLTarget", SqlDbType.NVarChar, 50)
				paramiURLTarget.Value = iURLTarget
				myCommand.Parameters.Add(paramiURLTarget)

				Dim paramiCss As New SqlParameter("@iCss", SqlDbType.NVarChar, 50)
				paramiCss.Value = iCss
				myCommand.Parameters.Add(paramiCss)

				Dim paramiSCss As New SqlParameter("@iSCss", SqlDbType.NVarChar, 50)
				paramiSCss.Value = iSCss
				myCommand.Parameters.Add(paramiSCss)

				Dim paramiTextAlign As New SqlParameter("@iTextAlign", SqlDbType.Int, 4)
				paramiTextAlign.Value = iTextAlign
				myCommand.Parameters.Add(paramiTextAlign)

				' The same 4-character cap applies to @iWidth here.
				Dim paramiWidth As New SqlParameter("@iWidth", SqlDbType.NVarChar, 4)
				paramiWidth.Value = iWidth
				myCommand.Parameters.Add(paramiWidth)

				' End Using closes the connection, also when Open or ExecuteNonQuery throws and
				' execution jumps to the Catch.
				myConnection.Open()
				' The return value of ExecuteNonQuery is ignored, so the method's True result only
				' means that no exception occurred.
				myCommand.ExecuteNonQuery()
				End Using


			Catch Ex As Exception
				' Errors are routed the same way as in AddToolSubItem, and Return False runs once
				' the chosen branch returns.
				If ThrowErrors Then
					RaiseError(Me, Ex)
				Else
					ExceptionManager.Publish(Ex)
				End If
				Return False
			End Try
		End Function
#End Region
#End Region

#Region " FlipRelease "
		Public Function FlipToolSubItemRelease(ByVal IDToolSubItem As Integer) As Integer
			Try
				' A fresh connection is created and disposed per call, exactly as in the other two
				' methods.
				Using myConnection As New SqlConnection(mConnection)
				Dim myCommand As New SqlCommand("lgk_FlipToolSubItemRelease", myConnection)
				myCommand.CommandType = CommandType.StoredProcedure

				Dim paramIDToolSubItem As New SqlParameter("@IDToolSubItem", SqlDbType.Int, 4)
				paramIDToolSubItem.Value = IDToolSubItem
				myCommand.Parameters.Add(paramIDToolSubItem)

				Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
				' Nothing is sent for @Release. The procedure writes the resulting value into it,
				' and the method reads it once execution has returned.
				paramRelease.Direction = ParameterDirection.Output
				myCommand.Parameters.Add(paramRelease)

				' The connection is opened only after the command and both parameters are ready,
				' so it stays open just for the single call.
				myConnection.Open()
				myCommand.ExecuteNonQuery()

				' The Object value is converted to Integer here. A DBNull output throws inside the
				' Try and yields 0, just as in AddToolSubItem.
				FlipToolSubItemRelease = paramRelease.Value
				End Using

			Catch Ex As Exception
				' Errors go to RaiseError when ThrowErrors is set and to ExceptionManager.Publish
				' otherwise.
				If ThrowErrors Then
					RaiseError(Me, Ex)
				Else
					ExceptionManager.Publish(Ex)
				End If
				' Reached after the chosen error branch returns. This sets the result to 0 in
				' place of a value read from @Release.
				FlipToolSubItemRelease = 0
			End Try
		End Function
#End Region

	End Class
End Namespace
