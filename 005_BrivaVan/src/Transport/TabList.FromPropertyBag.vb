' Copies a tab list's settings out of a PropertyBag, either into this instance's own backing
' fields or into the public properties of a second TabList object. Which target gets filled
' depends on objTabList once the optional creation step has run. If it is still Nothing, this
' instance is filled; otherwise the other object is filled and this one is left alone. Each
' setting is looked up by name in the bag's Properties collection and converted with CType, except
' two that are read through RawValue.ToInt32. Any exception is either raised or published,
' depending on ThrowErrors, and the Boolean result is False only for a missing bag or a caught
' exception.
Option Explicit On

Imports System
Imports System.Data.SqlTypes
Imports System.Web.HttpContext
Imports System.Xml.Serialization
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports BrivaVan.Data
Imports BrivaVan.Tools
Imports beldaVan.Tools
Imports beldaVan.Data
Imports beldaVan.Core.Support
Imports beldaVan.Transport

Namespace Transport

	Partial Public Class TabList
		Inherits beldaVan.Transport.Base
		Implements IConvertible
#Region "Methods"
		''' <summary>
		''' Returns True when every assignment finishes and False otherwise. The bag is passed ByRef
		''' but is never reassigned here. objTabList is ByRef so that a TabList created inside the
		''' method reaches the caller's variable. With all defaults, FromPropertyBag(pb) fills this
		''' instance. FromPropertyBag(pb, Nothing, True) hands the caller a new, filled TabList and
		''' leaves this instance unchanged. FromPropertyBag(pb, existing) overwrites the properties
		''' of existing.
		''' </summary>
		Public Function FromPropertyBag(ByRef pbTabList As PropertyBag, Optional ByRef objTabList As TabList = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean

			' A missing bag returns False before the Try block, so no error is raised or published
			' and no object is created, even when CreateIfNothing is True.
			If pbTabList Is Nothing Then
				Return False
			End If

			' Success starts as True and is cleared only in the Catch block, so an empty or
			' partial read that throws nothing still returns True.
			Dim Success As Boolean = True

			' The Try covers both the optional creation and every assignment. A failure on any
			' single key therefore ends the whole copy at that point.
			Try

				' VB's And evaluates both operands, but both are plain Boolean tests here. The new
				' object is assigned to the ByRef parameter, so the next test sees it as
				' non-Nothing and the Else branch fills it instead of this instance.
				If CreateIfNothing And objTabList Is Nothing Then
					objTabList = New TabList
				End If

				' Being Nothing here means the caller supplied no target and did not ask for one
				' to be created. The values then go into this instance's own fields.
				If objTabList Is Nothing Then
					' Values are written straight to backing fields, so no property setter of this
					' instance runs in this branch, unlike the Else branch. Nothing is rolled back
					' on failure. If IconHeight fails to convert, IDTabList through
					' ClearPixelImage already hold the bag's values and every later field keeps
					' its old value.
					_IDTabList = CType(pbTabList.Properties("IDTabList").Value, Integer)
					' CreatedByUsersID and PortalID go through RawValue.ToInt32 instead of CType
					' on Value. Keep the same read for these two keys in the Else branch so both
					' targets get identical numbers.
					_CreatedByUsersID = pbTabList.Properties("CreatedByUsersID").RawValue.ToInt32
					' CType to Date throws if Value holds something that cannot become a date, and
					' the Catch then takes over. A Nothing value converts to the default Date.
					_CreatedDate = CType(pbTabList.Properties("CreatedDate").Value, Date)
					' CType of a Nothing Value to String gives Nothing, not an empty string.
					' Readers of Title and the other string settings must cope with Nothing.
					_Title = CType(pbTabList.Properties("Title").Value, String)
					_PortalID = pbTabList.Properties("PortalID").RawValue.ToInt32
					_BackgroundColor = CType(pbTabList.Properties("BackgroundColor").Value, String)
					_BackgroundImage = CType(pbTabList.Properties("BackgroundImage").Value, String)
					_ButtonColor = CType(pbTabList.Properties("ButtonColor").Value, String)
					_ButtonInnerHighlightColor = CType(pbTabList.Properties("ButtonInnerHighlightColor").Value, String)
					_ButtonInnerShadowColor = CType(pbTabList.Properties("ButtonInnerShadowColor").Value, String)
					_ButtonOuterHighlightColor = CType(pbTabList.Properties("ButtonOuterHighlightColor").Value, String)
					_ButtonOuterShadowColor = CType(pbTabList.Properties("ButtonOuterShadowColor").Value, String)
					_ClearPixelImage = CType(pbTabList.Properties("ClearPixelImage").Value, String)
					' Integer conversions accept numeric strings, so "16" becomes 16. A
					' non-numeric string throws and stops the copy at this key.
					_IconHeight = CType(pbTabList.Properties("IconHeight").Value, Integer)
					_IconWidth = CType(pbTabList.Properties("IconWidth").Value, Integer)
					_ItemSpacing = CType(pbTabList.Properties("ItemSpacing").Value, Integer)
					_LoadingText = CType(pbTabList.Properties("LoadingText").Value, String)
					_InnerHighlightColor = CType(pbTabList.Properties("InnerHighlightColor").Value, String)
					_InnerShadowColor = CType(pbTabList.Properties("InnerShadowColor").Value, String)
					_OuterHighlightColor = CType(pbTabList.Properties("OuterHighlightColor").Value, String)
					_OuterShadowColor = CType(pbTabList.Properties("OuterShadowColor").Value, String)
					_ScrollDownActiveImage = CType(pbTabList.Properties("ScrollDownActiveImage").Value, String)
					_ScrollDownDisabledImage = CType(pbTabList.Properties("ScrollDownDisabledImage").Value, String)
					_ScrollDownEnabledImage = CType(pbTabList.Properties("ScrollDownEnabledImage").Value, String)
					_ScrollUpActiveImage = CType(pbTabList.Properties("ScrollUpActiveImage").Value, String)
					_ScrollUpDisabledImage = CType(pbTabList.Properties("ScrollUpDisabledImage").Value, String)
					_ScrollUpEnabledImage = CType(pbTabList.Properties("ScrollUpEnabledImage").Value, String)
					' CType to Boolean turns any nonzero number into True and 0 into False, and
					' accepts the strings "True" and "False". A Nothing value becomes False.
					_AutoSizeToFrame = CType(pbTabList.Properties("AutoSizeToFrame").Value, Boolean)
					_BorderSize = CType(pbTabList.Properties("BorderSize").Value, Integer)
					_ButtonBorderSize = CType(pbTabList.Properties("ButtonBorderSize").Value, Integer)
					_ButtonHeight = CType(pbTabList.Properties("ButtonHeight").Value, Integer)
					' PanelHeight and PanelWidth are read as strings while PanelTop is read as an
					' Integer. Each conversion must match the type of the field it feeds, or the
					' assignment will not compile or will fail at run time.
					_PanelHeight = CType(pbTabList.Properties("PanelHeight").Value, String)
					_PanelTop = CType(pbTabList.Properties("PanelTop").Value, Integer)
					_PanelWidth = CType(pbTabList.Properties("PanelWidth").Value, String)
					_ButtonFontAlign = CType(pbTabList.Properties("ButtonFontAlign").Value, Integer)
					_ButtonFontColor = CType(pbTabList.Properties("ButtonFontColor").Value, String)
					_ButtonFontFamily = CType(pbTabList.Properties("ButtonFontFamily").Value, String)
					_ButtonFontSize = CType(pbTabList.Properties("ButtonFontSize").Value, String)
					_ButtonFontWeight = CType(pbTabList.Properties("ButtonFontWeight").Value, String)
					_ButtonFontPadLeft = CType(pbTabList.Properties("ButtonFontPadLeft").Value, Integer)
					_ButtonFontStyle = CType(pbTabList.Properties("ButtonFontStyle").Value, String)
					_ButtonFontPadRight = CType(pbTabList.Properties("ButtonFontPadRight").Value, Integer)
					_ItemFontAlign = CType(pbTabList.Properties("ItemFontAlign").Value, Integer)
					_ItemFontColor = CType(pbTabList.Properties("ItemFontColor").Value, String)
					_ItemFontFamily = CType(pbTabList.Properties("ItemFontFamily").Value, String)
					_ItemFontSize = CType(pbTabList.Properties("ItemFontSize").Value, String)
					_ItemFontWeight = CType(pbTabList.Properties("ItemFontWeight").Value, String)
					_ItemFontPadLeft = CType(pbTabList.Properties("ItemFontPadLeft").Value, Integer)
					_ItemFontStyle = CType(pbTabList.Properties("ItemFontStyle").Value, String)
					_ItemFontPadRight = CType(pbTabList.Properties("ItemFontPadRight").Value, Integer)
					_HoverFontAlign = CType(pbTabList.Properties("HoverFontAlign").Value, Integer)
					_HoverFontColor = CType(pbTabList.Properties("HoverFontColor").Value, String)
					_HoverFontFamily = CType(pbTabList.Properties("HoverFontFamily").Value, String)
					_HoverFontSize = CType(pbTabList.Properties("HoverFontSize").Value, String)
					_HoverFontWeight = CType(pbTabList.Properties("HoverFontWeight").Value, String)
					_HoverFontPadLeft = CType(pbTabList.Properties("HoverFontPadLeft").Value, Integer)
					_HoverFontStyle = CType(pbTabList.Properties("HoverFontStyle").Value, String)
					_HoverFontPadRight = CType(pbTabList.Properties("HoverFontPadRight").Value, Integer)
					_ZIndex = CType(pbTabList.Properties("ZIndex").Value, Integer)
					_DividerHeight = CType(pbTabList.Properties("DividerHeight").Value, Integer)
					_DividerColor = CType(pbTabList.Properties("DividerColor").Value, String)
					' Effect and ExpandMode are copied as plain Integers with no range check. Any
					' integer in the bag is stored as it stands.
					_Effect = CType(pbTabList.Properties("Effect").Value, Integer)
					_ExpandMode = CType(pbTabList.Properties("ExpandMode").Value, Integer)
					_ButtonBackgroundImage = CType(pbTabList.Properties("ButtonBackgroundImage").Value, String)
					_SelectButtonBackgroundImage = CType(pbTabList.Properties("SelectButtonBackgroundImage").Value, String)
					_FollowYScroll = CType(pbTabList.Properties("FollowYScroll").Value, Boolean)
					' GenPrefix is copied like any other string. A Nothing value stays Nothing.
					_GenPrefix = CType(pbTabList.Properties("GenPrefix").Value, String)
					_SectionHeight = CType(pbTabList.Properties("SectionHeight").Value, Integer)
					_BHoverFontAlign = CType(pbTabList.Properties("BHoverFontAlign").Value, Integer)
					_BHoverFontColor = CType(pbTabList.Properties("BHoverFontColor").Value, String)
					_BHoverFontFamily = CType(pbTabList.Properties("BHoverFontFamily").Value, String)
					_BHoverFontSize = CType(pbTabList.Properties("BHoverFontSize").Value, String)
					_BHoverFontWeight = CType(pbTabList.Properties("BHoverFontWeight").Value, String)
					_BHoverFontPadLeft = CType(pbTabList.Properties("BHoverFontPadLeft").Value, Integer)
					_BHoverFontStyle = CType(pbTabList.Properties("BHoverFontStyle").Value, String)
					_BHoverFontPadRight = CType(pbTabList.Properties("BHoverFontPadRight").Value, Integer)
					' IsEdit is converted to Integer, not Boolean, so a bag value of True arrives
					' as -1 under VB's conversion rules.
					_IsEdit = CType(pbTabList.Properties("IsEdit").Value, Integer)
					_BorderColor = CType(pbTabList.Properties("BorderColor").Value, String)
					_CssClass = CType(pbTabList.Properties("CssClass").Value, String)
					_DefaultTabCssOff = CType(pbTabList.Properties("DefaultTabCssOff").Value, String)
					_DefaultTabCssOn = CType(pbTabList.Properties("DefaultTabCssOn").Value, String)
					_DefaultItemCssOff = CType(pbTabList.Properties("DefaultItemCssOff").Value, String)
					_DefaultItemCssOn = CType(pbTabList.Properties("DefaultItemCssOn").Value, String)
					_IconPosition = CType(pbTabList.Properties("IconPosition").Value, Integer)
					' ScrollMode is the last key read. A bag that lacks a later-added key is never
					' reached here, because no other keys are read.
					_ScrollMode = CType(pbTabList.Properties("ScrollMode").Value, Integer)
				Else
					' This branch repeats the field list above key for key and conversion for
					' conversion, but assigns through objTabList's public properties. Any setting
					' added to or removed from one branch must be changed in the other, or the two
					' targets will drift apart. A failure here also leaves objTabList partly
					' updated, with earlier properties set and later ones unchanged.
					objTabList.IDTabList = CType(pbTabList.Properties("IDTabList").Value, Integer)
					' This uses the same RawValue.ToInt32 read as the field branch, so both
					' targets get the same CreatedByUsersID.
					objTabList.CreatedByUsersID = pbTabList.Properties("CreatedByUsersID").RawValue.ToInt32
					objTabList.CreatedDate = CType(pbTabList.Properties("CreatedDate").Value, Date)
					objTabList.Title = CType(pbTabList.Properties("Title").Value, String)
					' PortalID also comes through RawValue.ToInt32 rather than CType, matching the
					' field branch.
					objTabList.PortalID = pbTabList.Properties("PortalID").RawValue.ToInt32
					objTabList.BackgroundColor = CType(pbTabList.Properties("BackgroundColor").Value, String)
					objTabList.BackgroundImage = CType(pbTabList.Properties("BackgroundImage").Value, String)
					objTabList.ButtonColor = CType(pbTabList.Properties("ButtonColor").Value, String)
					objTabList.ButtonInnerHighlightColor = CType(pbTabList.Properties("ButtonInnerHighlightColor").Value, String)
					objTabList.ButtonInnerShadowColor = CType(pbTabList.Properties("ButtonInnerShadowColor").Value, String)
					objTabList.ButtonOuterHighlightColor = CType(pbTabList.Properties("ButtonOuterHighlightColor").Value, String)
					objTabList.ButtonOuterShadowColor = CType(pbTabList.Properties("ButtonOuterShadowColor").Value, String)
					objTabList.ClearPixelImage = CType(pbTabList.Properties("ClearPixelImage").Value, String)
					objTabList.IconHeight = CType(pbTabList.Properties("IconHeight").Value, Integer)
					objTabList.IconWidth = CType(pbTabList.Properties("IconWidth").Value, Integer)
					objTabList.ItemSpacing = CType(pbTabList.Properties("ItemSpacing").Value, Integer)
					objTabList.LoadingText = CType(pbTabList.Properties("LoadingText").Value, String)
					objTabList.InnerHighlightColor = CType(pbTabList.Properties("InnerHighlightColor").Value, String)
					objTabList.InnerShadowColor = CType(pbTabList.Properties("InnerShadowColor").Value, String)
					objTabList.OuterHighlightColor = CType(pbTabList.Properties("OuterHighlightColor").Value, String)
					objTabList.OuterShadowColor = CType(pbTabList.Properties("OuterShadowColor").Value, String)
					objTabList.ScrollDownActiveImage = CType(pbTabList.Properties("ScrollDownActiveImage").Value, String)
					objTabList.ScrollDownDisabledImage = CType(pbTabList.Properties("ScrollDownDisabledImage").Value, String)
					objTabList.ScrollDownEnabledImage = CType(pbTabList.Properties("ScrollDownEnabledImage").Value, String)
					objTabList.ScrollUpActiveImage = CType(pbTabList.Properties("ScrollUpActiveImage").Value, String)
					objTabList.ScrollUpDisabledImage = CType(pbTabList.Properties("ScrollUpDisabledImage").Value, String)
					objTabList.ScrollUpEnabledImage = CType(pbTabList.Properties("ScrollUpEnabledImage").Value, String)
					' The Boolean conversion rules from the field branch apply: nonzero becomes
					' True and Nothing becomes False.
					objTabList.AutoSizeToFrame = CType(pbTabList.Properties("AutoSizeToFrame").Value, Boolean)
					objTabList.BorderSize = CType(pbTabList.Properties("BorderSize").Value, Integer)
					objTabList.ButtonBorderSize = CType(pbTabList.Properties("ButtonBorderSize").Value, Integer)
					objTabList.ButtonHeight = CType(pbTabList.Properties("ButtonHeight").Value, Integer)
					objTabList.PanelHeight = CType(pbTabList.Properties("PanelHeight").Value, String)
					objTabList.PanelTop = CType(pbTabList.Properties("PanelTop").Value, Integer)
					objTabList.PanelWidth = CType(pbTabList.Properties("PanelWidth").Value, String)
					objTabList.ButtonFontAlign = CType(pbTabList.Properties("ButtonFontAlign").Value, Integer)
					objTabList.ButtonFontColor = CType(pbTabList.Properties("ButtonFontColor").Value, String)
					objTabList.ButtonFontFamily = CType(pbTabList.Properties("ButtonFontFamily").Value, String)
					objTabList.ButtonFontSize = CType(pbTabList.Properties("ButtonFontSize").Value, String)
					objTabList.ButtonFontWeight = CType(pbTabList.Properties("ButtonFontWeight").Value, String)
					objTabList.ButtonFontPadLeft = CType(pbTabList.Properties("ButtonFontPadLeft").Value, Integer)
					objTabList.ButtonFontStyle = CType(pbTabList.Properties("ButtonFontStyle").Value, String)
					objTabList.ButtonFontPadRight = CType(pbTabList.Properties("ButtonFontPadRight").Value, Integer)
					objTabList.ItemFontAlign = CType(pbTabList.Properties("ItemFontAlign").Value, Integer)
					objTabList.ItemFontColor = CType(pbTabList.Properties("ItemFontColor").Value, String)
					objTabList.ItemFontFamily = CType(pbTabList.Properties("ItemFontFamily").Value, String)
					objTabList.ItemFontSize = CType(pbTabList.Properties("ItemFontSize").Value, String)
					objTabList.ItemFontWeight = CType(pbTabList.Properties("ItemFontWeight").Value, String)
					objTabList.ItemFontPadLeft = CType(pbTabList.Properties("ItemFontPadLeft").Value, Integer)
					objTabList.ItemFontStyle = CType(pbTabList.Properties("ItemFontStyle").Value, String)
					objTabList.ItemFontPadRight = CType(pbTabList.Properties("ItemFontPadRight").Value, Integer)
					objTabList.HoverFontAlign = CType(pbTabList.Properties("HoverFontAlign").Value, Integer)
					objTabList.HoverFontColor = CType(pbTabList.Properties("HoverFontColor").Value, String)
					objTabList.HoverFontFamily = CType(pbTabList.Properties("HoverFontFamily").Value, String)
					objTabList.HoverFontSize = CType(pbTabList.Properties("HoverFontSize").Value, String)
					objTabList.HoverFontWeight = CType(pbTabList.Properties("HoverFontWeight").Value, String)
					objTabList.HoverFontPadLeft = CType(pbTabList.Properties("HoverFontPadLeft").Value, Integer)
					objTabList.HoverFontStyle = CType(pbTabList.Properties("HoverFontStyle").Value, String)
					objTabList.HoverFontPadRight = CType(pbTabList.Properties("HoverFontPadRight").Value, Integer)
					objTabList.ZIndex = CType(pbTabList.Properties("ZIndex").Value, Integer)
					objTabList.DividerHeight = CType(pbTabList.Properties("DividerHeight").Value, Integer)
					objTabList.DividerColor = CType(pbTabList.Properties("DividerColor").Value, String)
					objTabList.Effect = CType(pbTabList.Properties("Effect").Value, Integer)
					objTabList.ExpandMode = CType(pbTabList.Properties("ExpandMode").Value, Integer)
					objTabList.ButtonBackgroundImage = CType(pbTabList.Properties("ButtonBackgroundImage").Value, String)
					objTabList.SelectButtonBackgroundImage = CType(pbTabList.Properties("SelectButtonBackgroundImage").Value, String)
					' FollowYScroll goes through CType to Boolean like AutoSizeToFrame, so numeric
					' and "True" or "False" string values both convert.
					objTabList.FollowYScroll = CType(pbTabList.Properties("FollowYScroll").Value, Boolean)
					objTabList.GenPrefix = CType(pbTabList.Properties("GenPrefix").Value, String)
					objTabList.SectionHeight = CType(pbTabList.Properties("SectionHeight").Value, Integer)
					objTabList.BHoverFontAlign = CType(pbTabList.Properties("BHoverFontAlign").Value, Integer)
					objTabList.BHoverFontColor = CType(pbTabList.Properties("BHoverFontColor").Value, String)
					objTabList.BHoverFontFamily = CType(pbTabList.Properties("BHoverFontFamily").Value, String)
					objTabList.BHoverFontSize = CType(pbTabList.Properties("BHoverFontSize").Value, String)
					objTabList.BHoverFontWeight = CType(pbTabList.Properties("BHoverFontWeight").Value, String)
					objTabList.BHoverFontPadLeft = CType(pbTabList.Properties("BHoverFontPadLeft").Value, Integer)
					objTabList.BHoverFontStyle = CType(pbTabList.Properties("BHoverFontStyle").Value, String)
					objTabList.BHoverFontPadRight = CType(pbTabList.Properties("BHoverFontPadRight").Value, Integer)
					' As in the field branch, IsEdit is an Integer property here.
					objTabList.IsEdit = CType(pbTabList.Properties("IsEdit").Value, Integer)
					objTabList.BorderColor = CType(pbTabList.Properties("BorderColor").Value, String)
					objTabList.CssClass = CType(pbTabList.Properties("CssClass").Value, String)
					objTabList.DefaultTabCssOff = CType(pbTabList.Properties("DefaultTabCssOff").Value, String)
					objTabList.DefaultTabCssOn = CType(pbTabList.Properties("DefaultTabCssOn").Value, String)
					objTabList.DefaultItemCssOff = CType(pbTabList.Properties("DefaultItemCssOff").Value, String)
					objTabList.DefaultItemCssOn = CType(pbTabList.Properties("DefaultItemCssOn").Value, String)
					objTabList.IconPosition = CType(pbTabList.Properties("IconPosition").Value, Integer)
					' After this assignment the object passed in, or the one created above, holds
					' every value from the bag.
					objTabList.ScrollMode = CType(pbTabList.Properties("ScrollMode").Value, Integer)
				End If


			Catch ex As Exception
				' ThrowErrors chooses how the exception is reported. When it is True, the
				' exception goes to RaiseError with this instance as the source. When it is False,
				' it is published through the Exception Management Application Block and the
				' method goes on to return False. The exception is always one thrown by a
				' conversion, by a property lookup or by a setter.
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					' Publishing does not rethrow, so the caller learns of the failure only
					' through the False return value.
					ExceptionManager.Publish(ex)
				End If
				' If RaiseError returns instead of throwing, control still reaches this line and
				' the result is False.
				Success = False
			End Try

			' Success is True only when creation and every assignment in the chosen branch
			' completed without an exception.
			Return Success

		End Function
#End Region

	End Class
End Namespace
