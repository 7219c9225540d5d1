' Copies one row of a DataSet table into a PropertyBag, so the row's data can be handled as named
' properties. Each property takes the value of the column with the same name. CreatePropertyBag
' builds the bag first, and ToPropertyBag then fills it from the chosen row. Any failure during
' filling is either raised through RaiseError or published through ExceptionManager, depending on
' ThrowErrors, and the method then returns Nothing.
Namespace Transport
	Partial Public Class TabList
		Inherits beldaVan.Transport.Base

#Region " ToPropertyBag "

		''' <summary>
		''' RowIndex and TableIndex both default to 0, so a call without them reads the first row of
		''' the first table. DefaultProperty and DisplayProperty are only handed on to
		''' CreatePropertyBag. dsTabList is declared ByRef but is never reassigned here.
		''' </summary>
		Public Overloads Function ToPropertyBag(ByRef dsTabList As System.Data.DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
			Dim MyPropertyBag As beldaVan.Core.Support.PropertyBag = Nothing

			' A Nothing dataset still yields a bag, built without a default or display property.
			' This call sits outside the Try block, so an exception from CreatePropertyBag here
			' reaches the caller instead of the handler below.
			If dsTabList Is Nothing Then
				Return CreatePropertyBag(MyPropertyBag, Nothing, Nothing)
			End If

			Dim ReturnValue As Boolean = True
			Dim MyData As System.Data.DataRowView
			Dim MyTable As System.Data.DataView

			Try
				' If CreatePropertyBag returns Nothing, the method returns Nothing before reading
				' any data. After this line the code works on the MyPropertyBag variable it passed
				' in, not on the returned value.
				If Me.CreatePropertyBag(MyPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

				' Indexing Tables with a TableIndex that does not exist throws, and the Catch
				' below handles it. A DataView with default settings shows current rows only, so
				' rows marked deleted are not counted and cannot be picked by RowIndex.
				MyTable = New System.Data.DataView(dsTabList.Tables(TableIndex))

				' A RowIndex at or past the end skips all copying and returns the bag unfilled.
				' For example, a view of 3 rows with RowIndex 3 gives 3 > 3 as false. A negative
				' RowIndex passes this check, but the indexer below throws and the Catch handles
				' it.
				If MyTable.Count > RowIndex Then

					' Each following line reads one column of this row by name and passes the
					' value, including DBNull, unchanged to InitializeValues. If a column name is
					' missing from the table, the lookup throws and the rest of the copying is
					' abandoned.
					MyData = MyTable(RowIndex)
					MyPropertyBag.Properties("IDTabList").InitializeValues(MyData.Item("IDTabList"))
					MyPropertyBag.Properties("CreatedByUsersID").InitializeValues(MyData.Item("CreatedByUsersID"))
					MyPropertyBag.Properties("CreatedDate").InitializeValues(MyData.Item("CreatedDate"))
					MyPropertyBag.Properties("Title").InitializeValues(MyData.Item("Title"))
					MyPropertyBag.Properties("PortalID").InitializeValues(MyData.Item("PortalID"))
					MyPropertyBag.Properties("BackgroundColor").InitializeValues(MyData.Item("BackgroundColor"))
					MyPropertyBag.Properties("BackgroundImage").InitializeValues(MyData.Item("BackgroundImage"))
					MyPropertyBag.Properties("ButtonColor").InitializeValues(MyData.Item("ButtonColor"))
					MyPropertyBag.Properties("ButtonInnerHighlightColor").InitializeValues(MyData.Item("ButtonInnerHighlightColor"))
					MyPropertyBag.Properties("ButtonInnerShadowColor").InitializeValues(MyData.Item("ButtonInnerShadowColor"))
					MyPropertyBag.Properties("ButtonOuterHighlightColor").InitializeValues(MyData.Item("ButtonOuterHighlightColor"))
					MyPropertyBag.Properties("ButtonOuterShadowColor").InitializeValues(MyData.Item("ButtonOuterShadowColor"))
					MyPropertyBag.Properties("ClearPixelImage").InitializeValues(MyData.Item("ClearPixelImage"))
					MyPropertyBag.Properties("IconHeight").InitializeValues(MyData.Item("IconHeight"))
					MyPropertyBag.Properties("IconWidth").InitializeValues(MyData.Item("IconWidth"))
					MyPropertyBag.Properties("ItemSpacing").InitializeValues(MyData.Item("ItemSpacing"))
					MyPropertyBag.Properties("LoadingText").InitializeValues(MyData.Item("LoadingText"))
					MyPropertyBag.Properties("InnerHighlightColor").InitializeValues(MyData.Item("InnerHighlightColor"))
					MyPropertyBag.Properties("InnerShadowColor").InitializeValues(MyData.Item("InnerShadowColor"))
					MyPropertyBag.Properties("OuterHighlightColor").InitializeValues(MyData.Item("OuterHighlightColor"))
					MyPropertyBag.Properties("OuterShadowColor").InitializeValues(MyData.Item("OuterShadowColor"))
					MyPropertyBag.Properties("ScrollDownActiveImage").InitializeValues(MyData.Item("ScrollDownActiveImage"))
					MyPropertyBag.Properties("ScrollDownDisabledImage").InitializeValues(MyData.Item("ScrollDownDisabledImage"))
					MyPropertyBag.Properties("ScrollDownEnabledImage").InitializeValues(MyData.Item("ScrollDownEnabledImage"))
					MyPropertyBag.Properties("ScrollUpActiveImage").InitializeValues(MyData.Item("ScrollUpActiveImage"))
					MyPropertyBag.Properties("ScrollUpDisabledImage").InitializeValues(MyData.Item("ScrollUpDisabledImage"))
					MyPropertyBag.Properties("ScrollUpEnabledImage").InitializeValues(MyData.Item("ScrollUpEnabledImage"))
					' Column names here must match the table exactly. Renaming a column in the
					' data source without changing the matching line breaks the whole conversion,
					' not just that one property.
					MyPropertyBag.Properties("AutoSizeToFrame").InitializeValues(MyData.Item("AutoSizeToFrame"))
					MyPropertyBag.Properties("BorderSize").InitializeValues(MyData.Item("BorderSize"))
					MyPropertyBag.Properties("ButtonBorderSize").InitializeValues(MyData.Item("ButtonBorderSize"))
					MyPropertyBag.Properties("ButtonHeight").InitializeValues(MyData.Item("ButtonHeight"))
					MyPropertyBag.Properties("PanelHeight").InitializeValues(MyData.Item("PanelHeight"))
					MyPropertyBag.Properties("PanelTop").InitializeValues(MyData.Item("PanelTop"))
					MyPropertyBag.Properties("PanelWidth").InitializeValues(MyData.Item("PanelWidth"))
					MyPropertyBag.Properties("ButtonFontAlign").InitializeValues(MyData.Item("ButtonFontAlign"))
					MyPropertyBag.Properties("ButtonFontColor").InitializeValues(MyData.Item("ButtonFontColor"))
					MyPropertyBag.Properties("ButtonFontFamily").InitializeValues(MyData.Item("ButtonFontFamily"))
					MyPropertyBag.Properties("ButtonFontSize").InitializeValues(MyData.Item("ButtonFontSize"))
					MyPropertyBag.Properties("ButtonFontWeight").InitializeValues(MyData.Item("ButtonFontWeight"))
					MyPropertyBag.Properties("ButtonFontPadLeft").InitializeValues(MyData.Item("ButtonFontPadLeft"))
					MyPropertyBag.Properties("ButtonFontStyle").InitializeValues(MyData.Item("ButtonFontStyle"))
					MyPropertyBag.Properties("ButtonFontPadRight").InitializeValues(MyData.Item("ButtonFontPadRight"))
					MyPropertyBag.Properties("ItemFontAlign").InitializeValues(MyData.Item("ItemFontAlign"))
					MyPropertyBag.Properties("ItemFontColor").InitializeValues(MyData.Item("ItemFontColor"))
					MyPropertyBag.Properties("ItemFontFamily").InitializeValues(MyData.Item("ItemFontFamily"))
					MyPropertyBag.Properties("ItemFontSize").InitializeValues(MyData.Item("ItemFontSize"))
					MyPropertyBag.Properties("ItemFontWeight").InitializeValues(MyData.Item("ItemFontWeight"))
					MyPropertyBag.Properties("ItemFontPadLeft").InitializeValues(MyData.Item("ItemFontPadLeft"))
					MyPropertyBag.Properties("ItemFontStyle").InitializeValues(MyData.Item("ItemFontStyle"))
					MyPropertyBag.Properties("ItemFontPadRight").InitializeValues(MyData.Item("ItemFontPadRight"))
					MyPropertyBag.Properties("HoverFontAlign").InitializeValues(MyData.Item("HoverFontAlign"))
					MyPropertyBag.Properties("HoverFontColor").InitializeValues(MyData.Item("HoverFontColor"))
					MyPropertyBag.Properties("HoverFontFamily").InitializeValues(MyData.Item("HoverFontFamily"))
					MyPropertyBag.Properties("HoverFontSize").InitializeValues(MyData.Item("HoverFontSize"))
					MyPropertyBag.Properties("HoverFontWeight").InitializeValues(MyData.Item("HoverFontWeight"))
					MyPropertyBag.Properties("HoverFontPadLeft").InitializeValues(MyData.Item("HoverFontPadLeft"))
					MyPropertyBag.Properties("HoverFontStyle").InitializeValues(MyData.Item("HoverFontStyle"))
					MyPropertyBag.Properties("HoverFontPadRight").InitializeValues(MyData.Item("HoverFontPadRight"))
					MyPropertyBag.Properties("ZIndex").InitializeValues(MyData.Item("ZIndex"))
					MyPropertyBag.Properties("DividerHeight").InitializeValues(MyData.Item("DividerHeight"))
					MyPropertyBag.Properties("DividerColor").InitializeValues(MyData.Item("DividerColor"))
					MyPropertyBag.Properties("Effect").InitializeValues(MyData.Item("Effect"))
					MyPropertyBag.Properties("ExpandMode").InitializeValues(MyData.Item("ExpandMode"))
					MyPropertyBag.Properties("ButtonBackgroundImage").InitializeValues(MyData.Item("ButtonBackgroundImage"))
					MyPropertyBag.Properties("SelectButtonBackgroundImage").InitializeValues(MyData.Item("SelectButtonBackgroundImage"))
					MyPropertyBag.Properties("FollowYScroll").InitializeValues(MyData.Item("FollowYScroll"))
					MyPropertyBag.Properties("GenPrefix").InitializeValues(MyData.Item("GenPrefix"))
					MyPropertyBag.Properties("SectionHeight").InitializeValues(MyData.Item("SectionHeight"))
					' The BHover columns are copied separately from the Hover columns above. Each
					' of them must exist both as a column and as a property key.
					MyPropertyBag.Properties("BHoverFontAlign").InitializeValues(MyData.Item("BHoverFontAlign"))
					MyPropertyBag.Properties("BHoverFontColor").InitializeValues(MyData.Item("BHoverFontColor"))
					MyPropertyBag.Properties("BHoverFontFamily").InitializeValues(MyData.Item("BHoverFontFamily"))
					MyPropertyBag.Properties("BHoverFontSize").InitializeValues(MyData.Item("BHoverFontSize"))
					MyPropertyBag.Properties("BHoverFontWeight").InitializeValues(MyData.Item("BHoverFontWeight"))
					MyPropertyBag.Properties("BHoverFontPadLeft").InitializeValues(MyData.Item("BHoverFontPadLeft"))
					MyPropertyBag.Properties("BHoverFontStyle").InitializeValues(MyData.Item("BHoverFontStyle"))
					MyPropertyBag.Properties("BHoverFontPadRight").InitializeValues(MyData.Item("BHoverFontPadRight"))
					MyPropertyBag.Properties("IsEdit").InitializeValues(MyData.Item("IsEdit"))
					MyPropertyBag.Properties("BorderColor").InitializeValues(MyData.Item("BorderColor"))
					MyPropertyBag.Properties("CssClass").InitializeValues(MyData.Item("CssClass"))
					MyPropertyBag.Properties("DefaultTabCssOff").InitializeValues(MyData.Item("DefaultTabCssOff"))
					MyPropertyBag.Properties("DefaultTabCssOn").InitializeValues(MyData.Item("DefaultTabCssOn"))
					MyPropertyBag.Properties("DefaultItemCssOff").InitializeValues(MyData.Item("DefaultItemCssOff"))
					MyPropertyBag.Properties("DefaultItemCssOn").InitializeValues(MyData.Item("DefaultItemCssOn"))
					MyPropertyBag.Properties("IconPosition").InitializeValues(MyData.Item("IconPosition"))
					' This is the last value copied. A property added to the bag but not listed
					' here keeps whatever value CreatePropertyBag gave it.
					MyPropertyBag.Properties("ScrollMode").InitializeValues(MyData.Item("ScrollMode"))
				End If

			Catch ex As System.Exception
				' ThrowErrors decides whether the exception goes back to the caller through
				' RaiseError or is only published. Either way, if control continues, the bag is
				' discarded on the next line.
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				' Clearing the bag makes sure a caller never gets a half-filled result. For
				' example, if Title fails after IDTabList and CreatedByUsersID were already set,
				' the method returns Nothing instead of a bag with only two initialized values.
				MyPropertyBag = Nothing
			End Try

			' The result is one of three things: a filled bag, an unfilled bag when RowIndex is
			' out of range, or Nothing when CreatePropertyBag returned Nothing or an exception was
			' handled.
			Return MyPropertyBag
		End Function
#End Region
	End Class
End Namespace
