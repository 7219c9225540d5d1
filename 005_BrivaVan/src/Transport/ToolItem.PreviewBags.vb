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
		''' Builds one preview bag from a single row of the chosen table. RowIndex counts rows in
		''' the table's default view, not raw table positions.
		''' </summary>
		Public Function ToPreviewBag(ByRef dsToolItem As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

			Dim cReturn As PropertyBag

			If dsToolItem Is Nothing Then
				' With no dataset, the bag is built with no default or display property, and the
				' optional arguments are ignored.
				Return Me.CreatePropertyBag(cReturn, Nothing, Nothing)
			Else
				Dim useThisOnFail As Boolean = True
				Dim rowToOutput As DataRowView

				Try
					'create a property bag
					If CreatePreviewBag(cReturn, True, DefaultProperty, DisplayProperty) Is Nothing Then
						' Any bag the helper assigned to cReturn is not returned when the helper
						' yields Nothing.
						Return Nothing
					End If

					'create a view of the table requested
					Dim source As New DataView(dsToolItem.Tables(TableIndex))

					' Only rows inside the view's range are copied. When RowIndex is at or past
					' the count, the bag comes back built but with none of the row values set.
					If source.Count > RowIndex Then	'if the requested row is within range (there is data in the row requested)
						rowToOutput = source(RowIndex)	'get the requested row
						' Every column named here must exist in the table, or the indexer throws.
						' The catch then logs the error and the method returns Nothing rather than
						' a half-filled bag.
						cReturn.Properties.Blubber("IDToolItem").InitializeValues(rowToOutput("IDToolItem"))
						cReturn.Properties.Blubber("ToolBarID").InitializeValues(rowToOutput("ToolBarID"))
						cReturn.Properties.Blubber("iName").InitializeValues(rowToOutput("iName"))
						cReturn.Properties.Blubber("Title").InitializeValues(rowToOutput("Title"))
						cReturn.Properties.Blubber("iAlt").InitializeValues(rowToOutput("iAlt"))
						cReturn.Properties.Blubber("Sort").InitializeValues(rowToOutput("Sort"))
						cReturn.Properties.Blubber("AppendVars").InitializeValues(rowToOutput("AppendVars"))
						cReturn.Properties.Blubber("tabType").InitializeValues(rowToOutput("tabType"))
						cReturn.Properties.Blubber("tabItemID").InitializeValues(rowToOutput("tabItemID"))
						cReturn.Properties.Blubber("Selected").InitializeValues(rowToOutput("Selected"))
						cReturn.Properties.Blubber("Internal").InitializeValues(rowToOutput("Internal"))
						cReturn.Properties.Blubber("TabID").InitializeValues(rowToOutput("TabID"))
						cReturn.Properties.Blubber("ElementsID").InitializeValues(rowToOutput("ElementsID"))
						cReturn.Properties.Blubber("PortalID").InitializeValues(rowToOutput("PortalID"))
						cReturn.Properties.Blubber("EnableCounts").InitializeValues(rowToOutput("EnableCounts"))
						cReturn.Properties.Blubber("spCountType").InitializeValues(rowToOutput("spCountType"))
						cReturn.Properties.Blubber("AuthorizedRoles").InitializeValues(rowToOutput("AuthorizedRoles"))
						cReturn.Properties.Blubber("RequireLogin").InitializeValues(rowToOutput("RequireLogin"))
						cReturn.Properties.Blubber("Release").InitializeValues(rowToOutput("Release"))
						cReturn.Properties.Blubber("LastUpdated").InitializeValues(rowToOutput("LastUpdated"))
						cReturn.Properties.Blubber("iURL").InitializeValues(rowToOutput("iURL"))
						cReturn.Properties.Blubber("ShowTitle").InitializeValues(rowToOutput("ShowTitle"))
						cReturn.Properties.Blubber("ShowImage").InitializeValues(rowToOutput("ShowImage"))
						cReturn.Properties.Blubber("gCss").InitializeValues(rowToOutput("gCss"))
						cReturn.Properties.Blubber("gHeight").InitializeValues(rowToOutput("gHeight"))
						cReturn.Properties.Blubber("gItemSpacing").InitializeValues(rowToOutput("gItemSpacing"))
						cReturn.Properties.Blubber("gSelectedCss").InitializeValues(rowToOutput("gSelectedCss"))
						cReturn.Properties.Blubber("gWidth").InitializeValues(rowToOutput("gWidth"))
						cReturn.Properties.Blubber("iCausesValidation").InitializeValues(rowToOutput("iCausesValidation"))
						cReturn.Properties.Blubber("iClientSideOnClick").InitializeValues(rowToOutput("iClientSideOnClick"))
						cReturn.Properties.Blubber("iCssDown").InitializeValues(rowToOutput("iCssDown"))
						cReturn.Properties.Blubber("iCssOver").InitializeValues(rowToOutput("iCssOver"))
						cReturn.Properties.Blubber("iHeight").InitializeValues(rowToOutput("iHeight"))
						cReturn.Properties.Blubber("GroupID").InitializeValues(rowToOutput("GroupID"))
						cReturn.Properties.Blubber("iID").InitializeValues(rowToOutput("iID"))
						cReturn.Properties.Blubber("iImage").InitializeValues(rowToOutput("iImage"))
						cReturn.Properties.Blubber("iImageDown").InitializeValues(rowToOutput("iImageDown"))
						cReturn.Properties.Blubber("iImageOver").InitializeValues(rowToOutput("iImageOver"))
						cReturn.Properties.Blubber("iIsDisabled").InitializeValues(rowToOutput("iIsDisabled"))
						cReturn.Properties.Blubber("iItemType").InitializeValues(rowToOutput("iItemType"))
						cReturn.Properties.Blubber("iShortCut").InitializeValues(rowToOutput("iShortCut"))
						cReturn.Properties.Blubber("iLIcon").InitializeValues(rowToOutput("iLIcon"))
						cReturn.Properties.Blubber("iLIconDown").InitializeValues(rowToOutput("iLIconDown"))
						cReturn.Properties.Blubber("iLIconOver").InitializeValues(rowToOutput("iLIconOver"))
						cReturn.Properties.Blubber("iLIconWidth").InitializeValues(rowToOutput("iLIconWidth"))
						cReturn.Properties.Blubber("iLIconHeight").InitializeValues(rowToOutput("iLIconHeight"))
						cReturn.Properties.Blubber("iRIcon").InitializeValues(rowToOutput("iRIcon"))
						cReturn.Properties.Blubber("iRIconDown").InitializeValues(rowToOutput("iRIconDown"))
						cReturn.Properties.Blubber("iRIconOver").InitializeValues(rowToOutput("iRIconOver"))
						cReturn.Properties.Blubber("iRIconWidth").InitializeValues(rowToOutput("iRIconWidth"))
						cReturn.Properties.Blubber("iRIconHeight").InitializeValues(rowToOutput("iRIconHeight"))
						cReturn.Properties.Blubber("NoWrap").InitializeValues(rowToOutput("NoWrap"))
						cReturn.Properties.Blubber("iSearchText").InitializeValues(rowToOutput("iSearchText"))
						cReturn.Properties.Blubber("iSCssDown").InitializeValues(rowToOutput("iSCssDown"))
						cReturn.Properties.Blubber("iSCssOver").InitializeValues(rowToOutput("iSCssOver"))
						cReturn.Properties.Blubber("iSImage").InitializeValues(rowToOutput("iSImage"))
						cReturn.Properties.Blubber("iSImageDown").InitializeValues(rowToOutput("iSImageDown"))
						cReturn.Properties.Blubber("iSImageOver").InitializeValues(rowToOutput("iSImageOver"))
						cReturn.Properties.Blubber("iSLIcon").InitializeValues(rowToOutput("iSLIcon"))
						cReturn.Properties.Blubber("iSLIconDown").InitializeValues(rowToOutput("iSLIconDown"))
						cReturn.Properties.Blubber("iSLIconOver").InitializeValues(rowToOutput("iSLIconOver"))
						cReturn.Properties.Blubber("iSRIcon").InitializeValues(rowToOutput("iSRIcon"))
						cReturn.Properties.Blubber("iSRIconDown").InitializeValues(rowToOutput("iSRIconDown"))
						cReturn.Properties.Blubber("iSRIconOver").InitializeValues(rowToOutput("iSRIconOver"))
						cReturn.Properties.Blubber("iURLTarget").InitializeValues(rowToOutput("iURLTarget"))
						cReturn.Properties.Blubber("iCss").InitializeValues(rowToOutput("iCss"))
						cReturn.Properties.Blubber("iSCss").InitializeValues(rowToOutput("iSCss"))
						cReturn.Properties.Blubber("iTextAlign").InitializeValues(rowToOutput("iTextAlign"))
						cReturn.Properties.Blubber("iWidth").InitializeValues(rowToOutput("iWidth"))
					End If
				Catch ex As Exception
					ExceptionManager.Publish(ex)
					' On any failure, including a bad TableIndex or a missing column, the error is
					' published and the caller receives Nothing instead of an exception.
					cReturn = Nothing
				End Try
				Return cReturn

			End If


		End Function
		''' <summary>
		''' Builds a preview bag for every row of the chosen table, paired with a label taken from
		''' aHash or from the row's Title.
		''' </summary>
		Public Function ToPreviewBags(ByRef dsToolItem As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable

			Dim cReturn As New Hashtable

			If dsToolItem Is Nothing Then
				' A missing dataset gives an empty Hashtable, the same shape callers get from a
				' table with no rows.
				Return cReturn
			Else
				Try

					Dim source As DataView
					Dim row As DataRowView
					Dim pb As PropertyBag

					' A TableIndex outside the dataset's tables throws here and ends in the empty
					' result below.
					source = New DataView(dsToolItem.Tables(TableIndex))

					' The view uses the table's default order and skips deleted rows, so the
					' result holds one bag for each current row. Because the bags are the
					' Hashtable keys, enumeration order is not the row order.
					For Each row In source
						'create a property bag
						If CreatePreviewBag(pb, True, DefaultProperty, DisplayProperty) Is Nothing Then
							' This returns Nothing rather than an empty Hashtable, and it also
							' discards any bags already added for earlier rows.
							Return Nothing
						End If
						' The column list matches ToPreviewBag one for one, so a column added to
						' or removed from one method must change in the other too.
						pb.Properties.Blubber("IDToolItem").InitializeValues(row("IDToolItem"))
						pb.Properties.Blubber("ToolBarID").InitializeValues(row("ToolBarID"))
						pb.Properties.Blubber("iName").InitializeValues(row("iName"))
						pb.Properties.Blubber("Title").InitializeValues(row("Title"))
						pb.Properties.Blubber("iAlt").InitializeValues(row("iAlt"))
						pb.Properties.Blubber("Sort").InitializeValues(row("Sort"))
						pb.Properties.Blubber("AppendVars").InitializeValues(row("AppendVars"))
						pb.Properties.Blubber("tabType").InitializeValues(row("tabType"))
						pb.Properties.Blubber("tabItemID").InitializeValues(row("tabItemID"))
						pb.Properties.Blubber("Selected").InitializeValues(row("Selected"))
						pb.Properties.Blubber("Internal").InitializeValues(row("Internal"))
						pb.Properties.Blubber("TabID").InitializeValues(row("TabID"))
						pb.Properties.Blubber("ElementsID").InitializeValues(row("ElementsID"))
						pb.Properties.Blubber("PortalID").InitializeValues(row("PortalID"))
						pb.Properties.Blubber("EnableCounts").InitializeValues(row("EnableCounts"))
						pb.Properties.Blubber("spCountType").InitializeValues(row("spCountType"))
						pb.Properties.Blubber("AuthorizedRoles").InitializeValues(row("AuthorizedRoles"))
						pb.Properties.Blubber("RequireLogin").InitializeValues(row("RequireLogin"))
						pb.Properties.Blubber("Release").InitializeValues(row("Release"))
						pb.Properties.Blubber("LastUpdated").InitializeValues(row("LastUpdated"))
						pb.Properties.Blubber("iURL").InitializeValues(row("iURL"))
						pb.Properties.Blubber("ShowTitle").InitializeValues(row("ShowTitle"))
						pb.Properties.Blubber("ShowImage").InitializeValues(row("ShowImage"))
						pb.Properties.Blubber("gCss").InitializeValues(row("gCss"))
						pb.Properties.Blubber("gHeight").InitializeValues(row("gHeight"))
						pb.Properties.Blubber("gItemSpacing").InitializeValues(row("gItemSpacing"))
						pb.Properties.Blubber("gSelectedCss").InitializeValues(row("gSelectedCss"))
						pb.Properties.Blubber("gWidth").InitializeValues(row("gWidth"))
						pb.Properties.Blubber("iCausesValidation").InitializeValues(row("iCausesValidation"))
						pb.Properties.Blubber("iClientSideOnClick").InitializeValues(row("iClientSideOnClick"))
						pb.Properties.Blubber("iCssDown").InitializeValues(row("iCssDown"))
						pb.Properties.Blubber("iCssOver").InitializeValues(row("iCssOver"))
						pb.Properties.Blubber("iHeight").InitializeValues(row("iHeight"))
						pb.Properties.Blubber("GroupID").InitializeValues(row("GroupID"))
						pb.Properties.Blubber("iID").InitializeValues(row("iID"))
						pb.Properties.Blubber("iImage").InitializeValues(row("iImage"))
						pb.Properties.Blubber("iImageDown").InitializeValues(row("iImageDown"))
						pb.Properties.Blubber("iImageOver").InitializeValues(row("iImageOver"))
						pb.Properties.Blubber("iIsDisabled").InitializeValues(row("iIsDisabled"))
						pb.Properties.Blubber("iItemType").InitializeValues(row("iItemType"))
						pb.Properties.Blubber("iShortCut").InitializeValues(row("iShortCut"))
						pb.Properties.Blubber("iLIcon").InitializeValues(row("iLIcon"))
						pb.Properties.Blubber("iLIconDown").InitializeValues(row("iLIconDown"))
						pb.Properties.Blubber("iLIconOver").InitializeValues(row("iLIconOver"))
						pb.Properties.Blubber("iLIconWidth").InitializeValues(row("iLIconWidth"))
						pb.Properties.Blubber("iLIconHeight").InitializeValues(row("iLIconHeight"))
						pb.Properties.Blubber("iRIcon").InitializeValues(row("iRIcon"))
						pb.Properties.Blubber("iRIconDown").InitializeValues(row("iRIconDown"))
						pb.Properties.Blubber("iRIconOver").InitializeValues(row("iRIconOver"))
						pb.Properties.Blubber("iRIconWidth").InitializeValues(row("iRIconWidth"))
						pb.Properties.Blubber("iRIconHeight").InitializeValues(row("iRIconHeight"))
						pb.Properties.Blubber("NoWrap").InitializeValues(row("NoWrap"))
						pb.Properties.Blubber("iSearchText").InitializeValues(row("iSearchText"))
						pb.Properties.Blubber("iSCssDown").InitializeValues(row("iSCssDown"))
						pb.Properties.Blubber("iSCssOver").InitializeValues(row("iSCssOver"))
						pb.Properties.Blubber("iSImage").InitializeValues(row("iSImage"))
						pb.Properties.Blubber("iSImageDown").InitializeValues(row("iSImageDown"))
						pb.Properties.Blubber("iSImageOver").InitializeValues(row("iSImageOver"))
						pb.Properties.Blubber("iSLIcon").InitializeValues(row("iSLIcon"))
						pb.Properties.Blubber("iSLIconDown").InitializeValues(row("iSLIconDown"))
						pb.Properties.Blubber("iSLIconOver").InitializeValues(row("iSLIconOver"))
						pb.Properties.Blubber("iSRIcon").InitializeValues(row("iSRIcon"))
						pb.Properties.Blubber("iSRIconDown").InitializeValues(row("iSRIconDown"))
						pb.Properties.Blubber("iSRIconOver").InitializeValues(row("iSRIconOver"))
						pb.Properties.Blubber("iURLTarget").InitializeValues(row("iURLTarget"))
						pb.Properties.Blubber("iCss").InitializeValues(row("iCss"))
						pb.Properties.Blubber("iSCss").InitializeValues(row("iSCss"))
						pb.Properties.Blubber("iTextAlign").InitializeValues(row("iTextAlign"))
						pb.Properties.Blubber("iWidth").InitializeValues(row("iWidth"))
						' The label comes from aHash when it holds the row's IDToolItem as a
						' string key, and otherwise from the row's Title. A DBNull IDToolItem
						' makes CStr throw, which empties the whole result.
						If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(row("IDToolItem"))) Then
							' Each bag is the key and its display label is the value, so callers
							' look up labels by bag and cannot look up bags by label.
							cReturn.Add(pb, aHash.Items(CStr(row("IDToolItem"))).value)
						Else
							cReturn.Add(pb, row("Title"))
						End If

					Next

				Catch ex As Exception
					ExceptionManager.Publish(ex)
					' Bags already built before the failure are dropped, and callers get an empty
					' Hashtable rather than Nothing or a partial set.
					cReturn = New Hashtable
				End Try
				Return cReturn
			End If


		End Function
#End Region
	End Class
End Namespace
