' Copies tool-item rows from a DataSet table into PropertyBag previews, one bag per row, filling
' each bag property from the column of the same name. ToPreviewBag fills a single bag from one
' chosen row. ToPreviewBags fills a bag for every row of the view and returns them as Hashtable
' keys, each paired with a display value. Both methods first get an empty bag from
' CreatePreviewBag and then read its Properties, so they depend on that call filling the variable
' passed to it. Both catch any exception, publish it through ExceptionManager and fall back to a
' default result instead of rethrowing.
Imports System
Imports System.Xml.Serialization
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Support

Namespace Transport
Partial Public Class ToolItem
		Inherits beldaVan.Transport.Base
		Implements IConvertible

#Region "Preview Methods"
		''' <summary>
		''' Returns one filled bag for row RowIndex of table TableIndex; both indexes start at zero,
		''' so the defaults pick the first row of the first table. DefaultProperty and
		''' DisplayProperty are passed on to CreatePreviewBag only when a DataSet is given.
		''' </summary>
		Public Function ToPreviewBag(ByRef dsToolItem As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

			Dim cReturn As PropertyBag

			If dsToolItem Is Nothing Then
				' With no DataSet the bag comes from CreatePropertyBag rather than
				' CreatePreviewBag, and the DefaultProperty and DisplayProperty arguments are
				' ignored.
				Return Me.CreatePropertyBag(cReturn, Nothing, Nothing)
			Else
				Dim useThisOnFail As Boolean = True
				Dim rowToOutput As DataRowView

				' Any exception from here on is published and turned into a Nothing result.
				' Examples are a TableIndex past the last table or a column name that the table
				' lacks.
				Try
					'create a property bag
					If CreatePreviewBag(cReturn, True, DefaultProperty, DisplayProperty) Is Nothing Then
						' Returns Nothing without publishing anything, so callers see the same
						' result here as for a caught exception.
						Return Nothing
					End If

					'create a view of the table requested
					Dim source As New DataView(dsToolItem.Tables(TableIndex))

					' The requested row must exist: with 3 rows, RowIndex 2 is filled but RowIndex
					' 3 skips the block and returns the bag unfilled. A negative RowIndex passes
					' this test because 3 > -1, but the indexer then throws and the method returns
					' Nothing.
					If source.Count > RowIndex Then	'if the requested row is within range (there is data in the row requested)
						rowToOutput = source(RowIndex)	'get the requested row
						' Each property key must match a column name exactly. A null column
						' arrives as DBNull.Value, and InitializeValues is given it unchanged.
						cReturn.Properties.Item("IDToolItem").InitializeValues(rowToOutput("IDToolItem"))
						cReturn.Properties.Item("ToolBarID").InitializeValues(rowToOutput("ToolBarID"))
						cReturn.Properties.Item("iName").InitializeValues(rowToOutput("iName"))
						cReturn.Properties.Item("Title").InitializeValues(rowToOutput("Title"))
						cReturn.Properties.Item("iAlt").InitializeValues(rowToOutput("iAlt"))
						cReturn.Properties.Item("Sort").InitializeValues(rowToOutput("Sort"))
						cReturn.Properties.Item("AppendVars").InitializeValues(rowToOutput("AppendVars"))
						cReturn.Properties.Item("tabType").InitializeValues(rowToOutput("tabType"))
						cReturn.Properties.Item("tabItemID").InitializeValues(rowToOutput("tabItemID"))
						cReturn.Properties.Item("Selected").InitializeValues(rowToOutput("Selected"))
						cReturn.Properties.Item("Internal").InitializeValues(rowToOutput("Internal"))
						cReturn.Properties.Item("TabID").InitializeValues(rowToOutput("TabID"))
						cReturn.Properties.Item("ElementsID").InitializeValues(rowToOutput("ElementsID"))
						cReturn.Properties.Item("PortalID").InitializeValues(rowToOutput("PortalID"))
						cReturn.Properties.Item("EnableCounts").InitializeValues(rowToOutput("EnableCounts"))
						cReturn.Properties.Item("spCountType").InitializeValues(rowToOutput("spCountType"))
						cReturn.Properties.Item("AuthorizedRoles").InitializeValues(rowToOutput("AuthorizedRoles"))
						cReturn.Properties.Item("RequireLogin").InitializeValues(rowToOutput("RequireLogin"))
						cReturn.Properties.Item("Release").InitializeValues(rowToOutput("Release"))
						cReturn.Properties.Item("LastUpdated").InitializeValues(rowToOutput("LastUpdated"))
						cReturn.Properties.Item("iURL").InitializeValues(rowToOutput("iURL"))
						cReturn.Properties.Item("ShowTitle").InitializeValues(rowToOutput("ShowTitle"))
						cReturn.Properties.Item("ShowImage").InitializeValues(rowToOutput("ShowImage"))
						cReturn.Properties.Item("gCss").InitializeValues(rowToOutput("gCss"))
						cReturn.Properties.Item("gHeight").InitializeValues(rowToOutput("gHeight"))
						cReturn.Properties.Item("gItemSpacing").InitializeValues(rowToOutput("gItemSpacing"))
						cReturn.Properties.Item("gSelectedCss").InitializeValues(rowToOutput("gSelectedCss"))
						cReturn.Properties.Item("gWidth").InitializeValues(rowToOutput("gWidth"))
						cReturn.Properties.Item("iCausesValidation").InitializeValues(rowToOutput("iCausesValidation"))
						cReturn.Properties.Item("iClientSideOnClick").InitializeValues(rowToOutput("iClientSideOnClick"))
						cReturn.Properties.Item("iCssDown").InitializeValues(rowToOutput("iCssDown"))
						cReturn.Properties.Item("iCssOver").InitializeValues(rowToOutput("iCssOver"))
						cReturn.Properties.Item("iHeight").InitializeValues(rowToOutput("iHeight"))
						cReturn.Properties.Item("GroupID").InitializeValues(rowToOutput("GroupID"))
						cReturn.Properties.Item("iID").InitializeValues(rowToOutput("iID"))
						cReturn.Properties.Item("iImage").InitializeValues(rowToOutput("iImage"))
						cReturn.Properties.Item("iImageDown").InitializeValues(rowToOutput("iImageDown"))
						cReturn.Properties.Item("iImageOver").InitializeValues(rowToOutput("iImageOver"))
						cReturn.Properties.Item("iIsDisabled").InitializeValues(rowToOutput("iIsDisabled"))
						cReturn.Properties.Item("iItemType").InitializeValues(rowToOutput("iItemType"))
						cReturn.Properties.Item("iShortCut").InitializeValues(rowToOutput("iShortCut"))
						cReturn.Properties.Item("iLIcon").InitializeValues(rowToOutput("iLIcon"))
						cReturn.Properties.Item("iLIconDown").InitializeValues(rowToOutput("iLIconDown"))
						cReturn.Properties.Item("iLIconOver").InitializeValues(rowToOutput("iLIconOver"))
						cReturn.Properties.Item("iLIconWidth").InitializeValues(rowToOutput("iLIconWidth"))
						cReturn.Properties.Item("iLIconHeight").InitializeValues(rowToOutput("iLIconHeight"))
						cReturn.Properties.Item("iRIcon").InitializeValues(rowToOutput("iRIcon"))
						cReturn.Properties.Item("iRIconDown").InitializeValues(rowToOutput("iRIconDown"))
						cReturn.Properties.Item("iRIconOver").InitializeValues(rowToOutput("iRIconOver"))
						cReturn.Properties.Item("iRIconWidth").InitializeValues(rowToOutput("iRIconWidth"))
						cReturn.Properties.Item("iRIconHeight").InitializeValues(rowToOutput("iRIconHeight"))
						cReturn.Properties.Item("NoWrap").InitializeValues(rowToOutput("NoWrap"))
						cReturn.Properties.Item("iSearchText").InitializeValues(rowToOutput("iSearchText"))
						cReturn.Properties.Item("iSCssDown").InitializeValues(rowToOutput("iSCssDown"))
						cReturn.Properties.Item("iSCssOver").InitializeValues(rowToOutput("iSCssOver"))
						cReturn.Properties.Item("iSImage").InitializeValues(rowToOutput("iSImage"))
						cReturn.Properties.Item("iSImageDown").InitializeValues(rowToOutput("iSImageDown"))
						cReturn.Properties.Item("iSImageOver").InitializeValues(rowToOutput("iSImageOver"))
						cReturn.Properties.Item("iSLIcon").InitializeValues(rowToOutput("iSLIcon"))
						cReturn.Properties.Item("iSLIconDown").InitializeValues(rowToOutput("iSLIconDown"))
						cReturn.Properties.Item("iSLIconOver").InitializeValues(rowToOutput("iSLIconOver"))
						cReturn.Properties.Item("iSRIcon").InitializeValues(rowToOutput("iSRIcon"))
						cReturn.Properties.Item("iSRIconDown").InitializeValues(rowToOutput("iSRIconDown"))
						cReturn.Properties.Item("iSRIconOver").InitializeValues(rowToOutput("iSRIconOver"))
						cReturn.Properties.Item("iURLTarget").InitializeValues(rowToOutput("iURLTarget"))
						cReturn.Properties.Item("iCss").InitializeValues(rowToOutput("iCss"))
						cReturn.Properties.Item("iSCss").InitializeValues(rowToOutput("iSCss"))
						cReturn.Properties.Item("iTextAlign").InitializeValues(rowToOutput("iTextAlign"))
						cReturn.Properties.Item("iWidth").InitializeValues(rowToOutput("iWidth"))
					End If
				Catch ex As Exception
					' The error is published before the result is cleared, so failures leave a
					' trace even though the caller receives only Nothing.
					ExceptionManager.Publish(ex)
					cReturn = Nothing
				End Try
				' May be a filled bag, an unfilled bag when the row was out of range, or Nothing
				' after a failure.
				Return cReturn

			End If


		End Function
		''' <summary>
		''' Builds one bag per visible row. Each bag is a key of the returned Hashtable, and its
		''' value is the display text for that row. aHash, when given, overrides that text for rows
		''' whose IDToolItem it contains as a string key.
		''' </summary>
		Public Function ToPreviewBags(ByRef dsToolItem As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable

			Dim cReturn As New Hashtable

			If dsToolItem Is Nothing Then
				' A missing DataSet yields an empty Hashtable, not Nothing, which differs from the
				' early return inside the loop.
				Return cReturn
			Else
				Try

					Dim source As DataView
					Dim row As DataRowView
					Dim pb As PropertyBag

					' A DataView with no filter shows the table's current rows in table order, so
					' rows marked deleted produce no bag.
					source = New DataView(dsToolItem.Tables(TableIndex))

					For Each row In source
						'create a property bag
						If CreatePreviewBag(pb, True, DefaultProperty, DisplayProperty) Is Nothing Then
							' Stops on the first row whose bag cannot be created and discards any
							' bags already added. The caller then gets Nothing rather than a
							' partial table.
							Return Nothing
						End If
						' The column list matches ToPreviewBag's, so a column added to one method
						' must be added to the other to keep both kinds of bag filled alike.
						pb.Properties.Item("IDToolItem").InitializeValues(row("IDToolItem"))
						pb.Properties.Item("ToolBarID").InitializeValues(row("ToolBarID"))
						pb.Properties.Item("iName").InitializeValues(row("iName"))
						pb.Properties.Item("Title").InitializeValues(row("Title"))
						pb.Properties.Item("iAlt").InitializeValues(row("iAlt"))
						pb.Properties.Item("Sort").InitializeValues(row("Sort"))
						pb.Properties.Item("AppendVars").InitializeValues(row("AppendVars"))
						pb.Properties.Item("tabType").InitializeValues(row("tabType"))
						pb.Properties.Item("tabItemID").InitializeValues(row("tabItemID"))
						pb.Properties.Item("Selected").InitializeValues(row("Selected"))
						pb.Properties.Item("Internal").InitializeValues(row("Internal"))
						pb.Properties.Item("TabID").InitializeValues(row("TabID"))
						pb.Properties.Item("ElementsID").InitializeValues(row("ElementsID"))
						pb.Properties.Item("PortalID").InitializeValues(row("PortalID"))
						pb.Properties.Item("EnableCounts").InitializeValues(row("EnableCounts"))
						pb.Properties.Item("spCountType").InitializeValues(row("spCountType"))
						pb.Properties.Item("AuthorizedRoles").InitializeValues(row("AuthorizedRoles"))
						pb.Properties.Item("RequireLogin").InitializeValues(row("RequireLogin"))
						pb.Properties.Item("Release").InitializeValues(row("Release"))
						pb.Properties.Item("LastUpdated").InitializeValues(row("LastUpdated"))
						pb.Properties.Item("iURL").InitializeValues(row("iURL"))
						pb.Properties.Item("ShowTitle").InitializeValues(row("ShowTitle"))
						pb.Properties.Item("ShowImage").InitializeValues(row("ShowImage"))
						pb.Properties.Item("gCss").InitializeValues(row("gCss"))
						pb.Properties.Item("gHeight").InitializeValues(row("gHeight"))
						pb.Properties.Item("gItemSpacing").InitializeValues(row("gItemSpacing"))
						pb.Properties.Item("gSelectedCss").InitializeValues(row("gSelectedCss"))
						pb.Properties.Item("gWidth").InitializeValues(row("gWidth"))
						pb.Properties.Item("iCausesValidation").InitializeValues(row("iCausesValidation"))
						pb.Properties.Item("iClientSideOnClick").InitializeValues(row("iClientSideOnClick"))
						pb.Properties.Item("iCssDown").InitializeValues(row("iCssDown"))
						pb.Properties.Item("iCssOver").InitializeValues(row("iCssOver"))
						pb.Properties.Item("iHeight").InitializeValues(row("iHeight"))
						pb.Properties.Item("GroupID").InitializeValues(row("GroupID"))
						pb.Properties.Item("iID").InitializeValues(row("iID"))
						pb.Properties.Item("iImage").InitializeValues(row("iImage"))
						pb.Properties.Item("iImageDown").InitializeValues(row("iImageDown"))
						pb.Properties.Item("iImageOver").InitializeValues(row("iImageOver"))
						pb.Properties.Item("iIsDisabled").InitializeValues(row("iIsDisabled"))
						pb.Properties.Item("iItemType").InitializeValues(row("iItemType"))
						pb.Properties.Item("iShortCut").InitializeValues(row("iShortCut"))
						pb.Properties.Item("iLIcon").InitializeValues(row("iLIcon"))
						pb.Properties.Item("iLIconDown").InitializeValues(row("iLIconDown"))
						pb.Properties.Item("iLIconOver").InitializeValues(row("iLIconOver"))
						pb.Properties.Item("iLIconWidth").InitializeValues(row("iLIconWidth"))
						pb.Properties.Item("iLIconHeight").InitializeValues(row("iLIconHeight"))
						pb.Properties.Item("iRIcon").InitializeValues(row("iRIcon"))
						pb.Properties.Item("iRIconDown").InitializeValues(row("iRIconDown"))
						pb.Properties.Item("iRIconOver").InitializeValues(row("iRIconOver"))
						pb.Properties.Item("iRIconWidth").InitializeValues(row("iRIconWidth"))
						pb.Properties.Item("iRIconHeight").InitializeValues(row("iRIconHeight"))
						pb.Properties.Item("NoWrap").InitializeValues(row("NoWrap"))
						pb.Properties.Item("iSearchText").InitializeValues(row("iSearchText"))
						pb.Properties.Item("iSCssDown").InitializeValues(row("iSCssDown"))
						pb.Properties.Item("iSCssOver").InitializeValues(row("iSCssOver"))
						pb.Properties.Item("iSImage").InitializeValues(row("iSImage"))
						pb.Properties.Item("iSImageDown").InitializeValues(row("iSImageDown"))
						pb.Properties.Item("iSImageOver").InitializeValues(row("iSImageOver"))
						pb.Properties.Item("iSLIcon").InitializeValues(row("iSLIcon"))
						pb.Properties.Item("iSLIconDown").InitializeValues(row("iSLIconDown"))
						pb.Properties.Item("iSLIconOver").InitializeValues(row("iSLIconOver"))
						pb.Properties.Item("iSRIcon").InitializeValues(row("iSRIcon"))
						pb.Properties.Item("iSRIconDown").InitializeValues(row("iSRIconDown"))
						pb.Properties.Item("iSRIconOver").InitializeValues(row("iSRIconOver"))
						pb.Properties.Item("iURLTarget").InitializeValues(row("iURLTarget"))
						pb.Properties.Item("iCss").InitializeValues(row("iCss"))
						pb.Properties.Item("iSCss").InitializeValues(row("iSCss"))
						pb.Properties.Item("iTextAlign").InitializeValues(row("iTextAlign"))
						pb.Properties.Item("iWidth").InitializeValues(row("iWidth"))
						' The lookup key is the ID as a string, so an ID of 42 is looked up as
						' "42". AndAlso skips the conversion when aHash is Nothing. A null
						' IDToolItem reaches CStr only when aHash is given, and CStr then throws
						' on the DBNull, which empties the whole result.
						If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(row("IDToolItem"))) Then
							' The stored value is the value member of the aHash entry, not the
							' entry itself.
							cReturn.Add(pb, aHash.Items(CStr(row("IDToolItem"))).value)
						Else
							' Without an override the row's Title is the value. A null Title is
							' stored as DBNull.Value.
							cReturn.Add(pb, row("Title"))
						End If

					Next

				Catch ex As Exception
					' A failure at any row, including a duplicate key from Hashtable.Add, lands
					' here.
					ExceptionManager.Publish(ex)
					' Rows added before the failure are dropped, so an empty result can mean no
					' DataSet, no rows, or an error.
					cReturn = New Hashtable
				End Try
				Return cReturn
			End If


		End Function
#End Region
	End Class
End Namespace
