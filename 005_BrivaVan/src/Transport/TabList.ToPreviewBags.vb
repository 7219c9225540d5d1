' Turns the rows of one table in a DataSet into a Hashtable whose keys are property bags and whose
' values are display values. The bags carry the tab list's columns. For each row, CreatePreviewBag
' supplies a bag, every listed column is copied into the property of the same name, and the bag is
' stored with either a caller-supplied display value or the row's Title. Failures are routed
' through ThrowErrors, RaiseError or ExceptionManager, and end in an empty table. The one place
' that yields Nothing is a failed bag creation.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections
Imports beldaVan.Core
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport
	
	Partial Public Class TabList
		Inherits beldaVan.Transport.Base
	
		#Region " Class Property Declarations and custom Methods"
		''' <summary>
		''' dsTabList is passed ByRef but is only read here. TableIndex picks which table to read.
		''' aHash, when given, maps an IDTabList rendered as a string to an entry whose value
		''' replaces Title as the display value. DefaultProperty and DisplayProperty are handed
		''' unchanged to CreatePreviewBag for every row.
		''' </summary>
		Public Function ToPreviewBags(ByRef dsTabList As DataSet, Optional ByVal aHash As Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
	
			' A missing DataSet gives an empty Hashtable, not Nothing, so callers see the same
			' result as for a table with no rows.
			Dim aHashTable As New Hashtable
			If dsTabList Is Nothing Then Return aHashTable
			' Define a DataView to get all relevant DataRows.  This enables you to iterate
			' through the rows without having to know the row index
			Dim dv As DataView
			Dim dr As DataRowView
			Dim pBag As Support.PropertyBag
			Dim myEnumerator As System.Collections.IEnumerator
			
			' Everything from building the view to filling the table sits in one Try. An error on
			' any row therefore abandons the whole conversion, not just that row.
			Try
				' Instantiate a DataView object.
				dv = New DataView(dsTabList.Tables(TableIndex))
	
		' A DataView with no filter or sort walks the current rows in table order. Its default
		' row-state filter leaves out rows marked as deleted.
		myEnumerator = dv.GetEnumerator()
		While myEnumerator.MoveNext()
			' Define a DataRowView that corresponds to the current DataView row.
			dr = CType(myEnumerator.Current, DataRowView)
			
				' The loop relies on CreatePreviewBag leaving a usable bag in pBag. If it returns
				' Nothing, the method returns Nothing at once and drops any bags already built for
				' earlier rows. Callers must treat Nothing separately from an empty table.
				If CreatePreviewBag(pBag, true, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
				' Each line that follows needs the column to exist in the row and the property to
				' exist in the bag. A missing column makes dr.Item throw, which lands in the Catch
				' and yields an empty table. Values, DBNull included, are passed to
				' InitializeValues as read.
				pBag.Properties("IDTabList").InitializeValues( dr.Item("IDTabList") )
				pBag.Properties("CreatedByUsersID").InitializeValues( dr.Item("CreatedByUsersID") )
				pBag.Properties("CreatedDate").InitializeValues( dr.Item("CreatedDate") )
				pBag.Properties("Title").InitializeValues( dr.Item("Title") )
				pBag.Properties("PortalID").InitializeValues( dr.Item("PortalID") )
				pBag.Properties("BackgroundColor").InitializeValues( dr.Item("BackgroundColor") )
				pBag.Properties("BackgroundImage").InitializeValues( dr.Item("BackgroundImage") )
				pBag.Properties("ButtonColor").InitializeValues( dr.Item("ButtonColor") )
				pBag.Properties("ButtonInnerHighlightColor").InitializeValues( dr.Item("ButtonInnerHighlightColor") )
				pBag.Properties("ButtonInnerShadowColor").InitializeValues( dr.Item("ButtonInnerShadowColor") )
				pBag.Properties("ButtonOuterHighlightColor").InitializeValues( dr.Item("ButtonOuterHighlightColor") )
				pBag.Properties("ButtonOuterShadowColor").InitializeValues( dr.Item("ButtonOuterShadowColor") )
				pBag.Properties("ClearPixelImage").InitializeValues( dr.Item("ClearPixelImage") )
				pBag.Properties("IconHeight").InitializeValues( dr.Item("IconHeight") )
				pBag.Properties("IconWidth").InitializeValues( dr.Item("IconWidth") )
				pBag.Properties("ItemSpacing").InitializeValues( dr.Item("ItemSpacing") )
				pBag.Properties("LoadingText").InitializeValues( dr.Item("LoadingText") )
				pBag.Properties("InnerHighlightColor").InitializeValues( dr.Item("InnerHighlightColor") )
				pBag.Properties("InnerShadowColor").InitializeValues( dr.Item("InnerShadowColor") )
				pBag.Properties("OuterHighlightColor").InitializeValues( dr.Item("OuterHighlightColor") )
				pBag.Properties("OuterShadowColor").InitializeValues( dr.Item("OuterShadowColor") )
				pBag.Properties("ScrollDownActiveImage").InitializeValues( dr.Item("ScrollDownActiveImage") )
				pBag.Properties("ScrollDownDisabledImage").InitializeValues( dr.Item("ScrollDownDisabledImage") )
				pBag.Properties("ScrollDownEnabledImage").InitializeValues( dr.Item("ScrollDownEnabledImage") )
				pBag.Properties("ScrollUpActiveImage").InitializeValues( dr.Item("ScrollUpActiveImage") )
				pBag.Properties("ScrollUpDisabledImage").InitializeValues( dr.Item("ScrollUpDisabledImage") )
				pBag.Properties("ScrollUpEnabledImage").InitializeValues( dr.Item("ScrollUpEnabledImage") )
				pBag.Properties("AutoSizeToFrame").InitializeValues( dr.Item("AutoSizeToFrame") )
				pBag.Properties("BorderSize").InitializeValues( dr.Item("BorderSize") )
				pBag.Properties("ButtonBorderSize").InitializeValues( dr.Item("ButtonBorderSize") )
				pBag.Properties("ButtonHeight").InitializeValues( dr.Item("ButtonHeight") )
				pBag.Properties("PanelHeight").InitializeValues( dr.Item("PanelHeight") )
				pBag.Properties("PanelTop").InitializeValues( dr.Item("PanelTop") )
				pBag.Properties("PanelWidth").InitializeValues( dr.Item("PanelWidth") )
				pBag.Properties("ButtonFontAlign").InitializeValues( dr.Item("ButtonFontAlign") )
				pBag.Properties("ButtonFontColor").InitializeValues( dr.Item("ButtonFontColor") )
				pBag.Properties("ButtonFontFamily").InitializeValues( dr.Item("ButtonFontFamily") )
				pBag.Properties("ButtonFontSize").InitializeValues( dr.Item("ButtonFontSize") )
				pBag.Properties("ButtonFontWeight").InitializeValues( dr.Item("ButtonFontWeight") )
				pBag.Properties("ButtonFontPadLeft").InitializeValues( dr.Item("ButtonFontPadLeft") )
				pBag.Properties("ButtonFontStyle").InitializeValues( dr.Item("ButtonFontStyle") )
				pBag.Properties("ButtonFontPadRight").InitializeValues( dr.Item("ButtonFontPadRight") )
				pBag.Properties("ItemFontAlign").InitializeValues( dr.Item("ItemFontAlign") )
				pBag.Properties("ItemFontColor").InitializeValues( dr.Item("ItemFontColor") )
				pBag.Properties("ItemFontFamily").InitializeValues( dr.Item("ItemFontFamily") )
				pBag.Properties("ItemFontSize").InitializeValues( dr.Item("ItemFontSize") )
				pBag.Properties("ItemFontWeight").InitializeValues( dr.Item("ItemFontWeight") )
				pBag.Properties("ItemFontPadLeft").InitializeValues( dr.Item("ItemFontPadLeft") )
				pBag.Properties("ItemFontStyle").InitializeValues( dr.Item("ItemFontStyle") )
				pBag.Properties("ItemFontPadRight").InitializeValues( dr.Item("ItemFontPadRight") )
				pBag.Properties("HoverFontAlign").InitializeValues( dr.Item("HoverFontAlign") )
				pBag.Properties("HoverFontColor").InitializeValues( dr.Item("HoverFontColor") )
				pBag.Properties("HoverFontFamily").InitializeValues( dr.Item("HoverFontFamily") )
				pBag.Properties("HoverFontSize").InitializeValues( dr.Item("HoverFontSize") )
				pBag.Properties("HoverFontWeight").InitializeValues( dr.Item("HoverFontWeight") )
				pBag.Properties("HoverFontPadLeft").InitializeValues( dr.Item("HoverFontPadLeft") )
				pBag.Properties("HoverFontStyle").InitializeValues( dr.Item("HoverFontStyle") )
				pBag.Properties("HoverFontPadRight").InitializeValues( dr.Item("HoverFontPadRight") )
				pBag.Properties("ZIndex").InitializeValues( dr.Item("ZIndex") )
				pBag.Properties("DividerHeight").InitializeValues( dr.Item("DividerHeight") )
				pBag.Properties("DividerColor").InitializeValues( dr.Item("DividerColor") )
				pBag.Properties("Effect").InitializeValues( dr.Item("Effect") )
				pBag.Properties("ExpandMode").InitializeValues( dr.Item("ExpandMode") )
				pBag.Properties("ButtonBackgroundImage").InitializeValues( dr.Item("ButtonBackgroundImage") )
				pBag.Properties("SelectButtonBackgroundImage").InitializeValues( dr.Item("SelectButtonBackgroundImage") )
				pBag.Properties("FollowYScroll").InitializeValues( dr.Item("FollowYScroll") )
				pBag.Properties("GenPrefix").InitializeValues( dr.Item("GenPrefix") )
				pBag.Properties("SectionHeight").InitializeValues( dr.Item("SectionHeight") )
				pBag.Properties("BHoverFontAlign").InitializeValues( dr.Item("BHoverFontAlign") )
				pBag.Properties("BHoverFontColor").InitializeValues( dr.Item("BHoverFontColor") )
				pBag.Properties("BHoverFontFamily").InitializeValues( dr.Item("BHoverFontFamily") )
				pBag.Properties("BHoverFontSize").InitializeValues( dr.Item("BHoverFontSize") )
				pBag.Properties("BHoverFontWeight").InitializeValues( dr.Item("BHoverFontWeight") )
				pBag.Properties("BHoverFontPadLeft").InitializeValues( dr.Item("BHoverFontPadLeft") )
				pBag.Properties("BHoverFontStyle").InitializeValues( dr.Item("BHoverFontStyle") )
				pBag.Properties("BHoverFontPadRight").InitializeValues( dr.Item("BHoverFontPadRight") )
				pBag.Properties("IsEdit").InitializeValues( dr.Item("IsEdit") )
				pBag.Properties("BorderColor").InitializeValues( dr.Item("BorderColor") )
				pBag.Properties("CssClass").InitializeValues( dr.Item("CssClass") )
				pBag.Properties("DefaultTabCssOff").InitializeValues( dr.Item("DefaultTabCssOff") )
				pBag.Properties("DefaultTabCssOn").InitializeValues( dr.Item("DefaultTabCssOn") )
				pBag.Properties("DefaultItemCssOff").InitializeValues( dr.Item("DefaultItemCssOff") )
				pBag.Properties("DefaultItemCssOn").InitializeValues( dr.Item("DefaultItemCssOn") )
				pBag.Properties("IconPosition").InitializeValues( dr.Item("IconPosition") )
				pBag.Properties("ScrollMode").InitializeValues( dr.Item("ScrollMode") )
				' The lookup key is the row's IDTabList converted with CStr. For example, an
				' IDTabList of 7 gives the key "7". If aHash holds "7", that entry's value is
				' used. A DBNull IDTabList cannot be converted by CStr and ends in the Catch.
				If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(dr.Item("IDTabList"))) Then
					' The bag object is the key, so the display value is found through the bag
					' that was just built rather than through the row's id.
					aHashTable.Add(pBag, aHash(CStr(dr.Item("IDTabList"))).value)
				Else
					' With no aHash, or no entry for this id, the row's Title becomes the display
					' value. A null Title is stored as DBNull.
					aHashTable.Add(pBag, dr.Item("Title"))
				End If
		End While
		Catch ex As Exception
		' ThrowErrors chooses between RaiseError and publishing the exception through the
		' Exception Management block.
		If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
		' Bags added before the failure are discarded. The caller gets an empty table, never a
		' partial one.
		aHashTable = New Hashtable
		End Try
		' Holds one entry per enumerated row on success. It is empty for a missing DataSet, a
		' table with no rows, or a handled error.
		Return aHashTable
	
		End Function
		#End Region
	
	End Class
End Namespace
