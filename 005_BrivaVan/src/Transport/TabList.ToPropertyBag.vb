' Builds a PropertyBag that mirrors a TabList's display settings, for this instance or for another
' TabList passed in. CreatePropertyBag supplies the empty bag, and each named entry is then set
' with InitializeValues, either from this object's backing fields or from the other object's
' public properties. Both branches write the same keys in the same order, so a key added to one
' branch must also be added to the other. Any exception is either handed to RaiseError or
' published through the Exception Manager, depending on ThrowErrors. After an exception the method
' returns Nothing instead of a partly filled bag.
Imports beldaVan.Transport
Imports BrivaVan.Common.Enums
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement


Namespace Transport

  Partial Public Class TabList
    Inherits Base

#Region "Function Declarations for Properties"
#End Region

#Region "Public Function ToPropertyBag"

    ''' <summary>
    ''' Returns a filled PropertyBag, or Nothing if CreatePropertyBag yields Nothing or any step
    ''' fails. DefaultProperty and DisplayProperty are only forwarded to CreatePropertyBag and are
    ''' not read anywhere else here. objTabList is declared ByRef, but the method only reads from it
    ''' and never assigns it, so the caller's variable is left as it was.
    ''' </summary>
    Public Overloads Function ToPropertyBag(Optional ByRef objTabList As TabList = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
      ' Starts as Nothing so that the early return and the error path both hand back Nothing. It
      ' stays Nothing unless CreatePropertyBag fills it.
      Dim objPropertyBag As PropertyBag = Nothing
      ' The Try covers the bag's creation and every keyed lookup below. A failure at any point
      ' goes to the single Catch at the end.
      Try
        ' The bag is used right after this call and is never assigned anywhere else, so the code
        ' relies on CreatePropertyBag filling objPropertyBag through its argument. A Nothing
        ' result leaves at once without going through the Catch, so nothing is published or raised
        ' in that case.
        If Me.CreatePropertyBag(objPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

        ' Picks the data source. ToPropertyBag() called on instance A copies A's private fields.
        ' ToPropertyBag(B) called on A copies B's public properties and ignores A's own values
        ' entirely, so any instance can build the bag for another one.
        If objTabList Is Nothing Then
          ' Every entry is found by a string key, so the key text must match a name that
          ' CreatePropertyBag put into the bag. The compiler cannot check it, and if the lookup
          ' throws, the Catch below makes the whole call return Nothing.
          objPropertyBag.Properties("IDTabList").InitializeValues(_IDTabList)
          objPropertyBag.Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
          objPropertyBag.Properties("CreatedDate").InitializeValues(_CreatedDate)
          objPropertyBag.Properties("Title").InitializeValues(_Title)
          objPropertyBag.Properties("PortalID").InitializeValues(_PortalID)
          objPropertyBag.Properties("BackgroundColor").InitializeValues(_BackgroundColor)
          objPropertyBag.Properties("BackgroundImage").InitializeValues(_BackgroundImage)
          objPropertyBag.Properties("ButtonColor").InitializeValues(_ButtonColor)
          objPropertyBag.Properties("ButtonInnerHighlightColor").InitializeValues(_ButtonInnerHighlightColor)
          objPropertyBag.Properties("ButtonInnerShadowColor").InitializeValues(_ButtonInnerShadowColor)
          objPropertyBag.Properties("ButtonOuterHighlightColor").InitializeValues(_ButtonOuterHighlightColor)
          objPropertyBag.Properties("ButtonOuterShadowColor").InitializeValues(_ButtonOuterShadowColor)
          objPropertyBag.Properties("ClearPixelImage").InitializeValues(_ClearPixelImage)
          ' The size and spacing fields are copied exactly as stored. No range or unit check is
          ' made here, so a zero or negative value passes straight into the bag.
          objPropertyBag.Properties("IconHeight").InitializeValues(_IconHeight)
          objPropertyBag.Properties("IconWidth").InitializeValues(_IconWidth)
          objPropertyBag.Properties("ItemSpacing").InitializeValues(_ItemSpacing)
          objPropertyBag.Properties("LoadingText").InitializeValues(_LoadingText)
          objPropertyBag.Properties("InnerHighlightColor").InitializeValues(_InnerHighlightColor)
          objPropertyBag.Properties("InnerShadowColor").InitializeValues(_InnerShadowColor)
          objPropertyBag.Properties("OuterHighlightColor").InitializeValues(_OuterHighlightColor)
          objPropertyBag.Properties("OuterShadowColor").InitializeValues(_OuterShadowColor)
          objPropertyBag.Properties("ScrollDownActiveImage").InitializeValues(_ScrollDownActiveImage)
          objPropertyBag.Properties("ScrollDownDisabledImage").InitializeValues(_ScrollDownDisabledImage)
          objPropertyBag.Properties("ScrollDownEnabledImage").InitializeValues(_ScrollDownEnabledImage)
          objPropertyBag.Properties("ScrollUpActiveImage").InitializeValues(_ScrollUpActiveImage)
          objPropertyBag.Properties("ScrollUpDisabledImage").InitializeValues(_ScrollUpDisabledImage)
          objPropertyBag.Properties("ScrollUpEnabledImage").InitializeValues(_ScrollUpEnabledImage)
          ' The layout entries from AutoSizeToFrame to PanelWidth come in a fixed order that the
          ' Else branch repeats line for line. Keeping the two lists side by side makes it easier
          ' to spot a key that exists in one branch but not the other.
          objPropertyBag.Properties("AutoSizeToFrame").InitializeValues(_AutoSizeToFrame)
          objPropertyBag.Properties("BorderSize").InitializeValues(_BorderSize)
          objPropertyBag.Properties("ButtonBorderSize").InitializeValues(_ButtonBorderSize)
          objPropertyBag.Properties("ButtonHeight").InitializeValues(_ButtonHeight)
          objPropertyBag.Properties("PanelHeight").InitializeValues(_PanelHeight)
          objPropertyBag.Properties("PanelTop").InitializeValues(_PanelTop)
          objPropertyBag.Properties("PanelWidth").InitializeValues(_PanelWidth)
          ' Each of the four font groups (Button, Item, Hover and BHover) uses the same eight
          ' suffixes in the same order: Align, Color, Family, Size, Weight, PadLeft, Style,
          ' PadRight. Style sits between the two padding entries in every group, so copy that
          ' pattern when adding another group.
          objPropertyBag.Properties("ButtonFontAlign").InitializeValues(_ButtonFontAlign)
          objPropertyBag.Properties("ButtonFontColor").InitializeValues(_ButtonFontColor)
          objPropertyBag.Properties("ButtonFontFamily").InitializeValues(_ButtonFontFamily)
          objPropertyBag.Properties("ButtonFontSize").InitializeValues(_ButtonFontSize)
          objPropertyBag.Properties("ButtonFontWeight").InitializeValues(_ButtonFontWeight)
          objPropertyBag.Properties("ButtonFontPadLeft").InitializeValues(_ButtonFontPadLeft)
          objPropertyBag.Properties("ButtonFontStyle").InitializeValues(_ButtonFontStyle)
          objPropertyBag.Properties("ButtonFontPadRight").InitializeValues(_ButtonFontPadRight)
          objPropertyBag.Properties("ItemFontAlign").InitializeValues(_ItemFontAlign)
          objPropertyBag.Properties("ItemFontColor").InitializeValues(_ItemFontColor)
          objPropertyBag.Properties("ItemFontFamily").InitializeValues(_ItemFontFamily)
          objPropertyBag.Properties("ItemFontSize").InitializeValues(_ItemFontSize)
          objPropertyBag.Properties("ItemFontWeight").InitializeValues(_ItemFontWeight)
          objPropertyBag.Properties("ItemFontPadLeft").InitializeValues(_ItemFontPadLeft)
          objPropertyBag.Properties("ItemFontStyle").InitializeValues(_ItemFontStyle)
          objPropertyBag.Properties("ItemFontPadRight").InitializeValues(_ItemFontPadRight)
          objPropertyBag.Properties("HoverFontAlign").InitializeValues(_HoverFontAlign)
          objPropertyBag.Properties("HoverFontColor").InitializeValues(_HoverFontColor)
          objPropertyBag.Properties("HoverFontFamily").InitializeValues(_HoverFontFamily)
          objPropertyBag.Properties("HoverFontSize").InitializeValues(_HoverFontSize)
          objPropertyBag.Properties("HoverFontWeight").InitializeValues(_HoverFontWeight)
          objPropertyBag.Properties("HoverFontPadLeft").InitializeValues(_HoverFontPadLeft)
          objPropertyBag.Properties("HoverFontStyle").InitializeValues(_HoverFontStyle)
          objPropertyBag.Properties("HoverFontPadRight").InitializeValues(_HoverFontPadRight)
          ' ZIndex and the divider entries that follow are single values. They are not part of any
          ' font group.
          objPropertyBag.Properties("ZIndex").InitializeValues(_ZIndex)
          objPropertyBag.Properties("DividerHeight").InitializeValues(_DividerHeight)
          objPropertyBag.Properties("DividerColor").InitializeValues(_DividerColor)
          objPropertyBag.Properties("Effect").InitializeValues(_Effect)
          objPropertyBag.Properties("ExpandMode").InitializeValues(_ExpandMode)
          objPropertyBag.Properties("ButtonBackgroundImage").InitializeValues(_ButtonBackgroundImage)
          objPropertyBag.Properties("SelectButtonBackgroundImage").InitializeValues(_SelectButtonBackgroundImage)
          objPropertyBag.Properties("FollowYScroll").InitializeValues(_FollowYScroll)
          objPropertyBag.Properties("GenPrefix").InitializeValues(_GenPrefix)
          objPropertyBag.Properties("SectionHeight").InitializeValues(_SectionHeight)
          ' The BHover entries follow the same eight-suffix pattern as the Hover group but use a
          ' separate key prefix. They are read from their own fields and are never derived from
          ' the Hover values.
          objPropertyBag.Properties("BHoverFontAlign").InitializeValues(_BHoverFontAlign)
          objPropertyBag.Properties("BHoverFontColor").InitializeValues(_BHoverFontColor)
          objPropertyBag.Properties("BHoverFontFamily").InitializeValues(_BHoverFontFamily)
          objPropertyBag.Properties("BHoverFontSize").InitializeValues(_BHoverFontSize)
          objPropertyBag.Properties("BHoverFontWeight").InitializeValues(_BHoverFontWeight)
          objPropertyBag.Properties("BHoverFontPadLeft").InitializeValues(_BHoverFontPadLeft)
          objPropertyBag.Properties("BHoverFontStyle").InitializeValues(_BHoverFontStyle)
          objPropertyBag.Properties("BHoverFontPadRight").InitializeValues(_BHoverFontPadRight)
          ' IsEdit is copied into the bag just like the visual settings. This method does not act
          ' on it in any way.
          objPropertyBag.Properties("IsEdit").InitializeValues(_IsEdit)
          objPropertyBag.Properties("BorderColor").InitializeValues(_BorderColor)
          objPropertyBag.Properties("CssClass").InitializeValues(_CssClass)
          objPropertyBag.Properties("DefaultTabCssOff").InitializeValues(_DefaultTabCssOff)
          objPropertyBag.Properties("DefaultTabCssOn").InitializeValues(_DefaultTabCssOn)
          objPropertyBag.Properties("DefaultItemCssOff").InitializeValues(_DefaultItemCssOff)
          objPropertyBag.Properties("DefaultItemCssOn").InitializeValues(_DefaultItemCssOn)
          objPropertyBag.Properties("IconPosition").InitializeValues(_IconPosition)
          ' ScrollMode is the last key in this branch, and it matches the last line of the Else
          ' branch. Any key added after it must also be added after ScrollMode in the Else branch.
          objPropertyBag.Properties("ScrollMode").InitializeValues(_ScrollMode)
        Else
          ' Here objTabList is known not to be Nothing, so its public properties are read instead
          ' of this instance's fields. Any extra logic in those getters applies to the passed
          ' object in this branch, but not to this object's own values in the branch above.
          objPropertyBag.Properties("IDTabList").InitializeValues(objTabList.IDTabList)
          objPropertyBag.Properties("CreatedByUsersID").InitializeValues(objTabList.CreatedByUsersID)
          objPropertyBag.Properties("CreatedDate").InitializeValues(objTabList.CreatedDate)
          objPropertyBag.Properties("Title").InitializeValues(objTabList.Title)
          objPropertyBag.Properties("PortalID").InitializeValues(objTabList.PortalID)
          objPropertyBag.Properties("BackgroundColor").InitializeValues(objTabList.BackgroundColor)
          objPropertyBag.Properties("BackgroundImage").InitializeValues(objTabList.BackgroundImage)
          objPropertyBag.Properties("ButtonColor").InitializeValues(objTabList.ButtonColor)
          objPropertyBag.Properties("ButtonInnerHighlightColor").InitializeValues(objTabList.ButtonInnerHighlightColor)
          objPropertyBag.Properties("ButtonInnerShadowColor").InitializeValues(objTabList.ButtonInnerShadowColor)
          objPropertyBag.Properties("ButtonOuterHighlightColor").InitializeValues(objTabList.ButtonOuterHighlightColor)
          objPropertyBag.Properties("ButtonOuterShadowColor").InitializeValues(objTabList.ButtonOuterShadowColor)
          objPropertyBag.Properties("ClearPixelImage").InitializeValues(objTabList.ClearPixelImage)
          objPropertyBag.Properties("IconHeight").InitializeValues(objTabList.IconHeight)
          objPropertyBag.Properties("IconWidth").InitializeValues(objTabList.IconWidth)
          objPropertyBag.Properties("ItemSpacing").InitializeValues(objTabList.ItemSpacing)
          objPropertyBag.Properties("LoadingText").InitializeValues(objTabList.LoadingText)
          objPropertyBag.Properties("InnerHighlightColor").InitializeValues(objTabList.InnerHighlightColor)
          objPropertyBag.Properties("InnerShadowColor").InitializeValues(objTabList.InnerShadowColor)
          objPropertyBag.Properties("OuterHighlightColor").InitializeValues(objTabList.OuterHighlightColor)
          objPropertyBag.Properties("OuterShadowColor").InitializeValues(objTabList.OuterShadowColor)
          objPropertyBag.Properties("ScrollDownActiveImage").InitializeValues(objTabList.ScrollDownActiveImage)
          objPropertyBag.Properties("ScrollDownDisabledImage").InitializeValues(objTabList.ScrollDownDisabledImage)
          objPropertyBag.Properties("ScrollDownEnabledImage").InitializeValues(objTabList.ScrollDownEnabledImage)
          objPropertyBag.Properties("ScrollUpActiveImage").InitializeValues(objTabList.ScrollUpActiveImage)
          objPropertyBag.Properties("ScrollUpDisabledImage").InitializeValues(objTabList.ScrollUpDisabledImage)
          objPropertyBag.Properties("ScrollUpEnabledImage").InitializeValues(objTabList.ScrollUpEnabledImage)
          objPropertyBag.Properties("AutoSizeToFrame").InitializeValues(objTabList.AutoSizeToFrame)
          objPropertyBag.Properties("BorderSize").InitializeValues(objTabList.BorderSize)
          objPropertyBag.Properties("ButtonBorderSize").InitializeValues(objTabList.ButtonBorderSize)
          objPropertyBag.Properties("ButtonHeight").InitializeValues(objTabList.ButtonHeight)
          objPropertyBag.Properties("PanelHeight").InitializeValues(objTabList.PanelHeight)
          objPropertyBag.Properties("PanelTop").InitializeValues(objTabList.PanelTop)
          objPropertyBag.Properties("PanelWidth").InitializeValues(objTabList.PanelWidth)
          ' The Button font group is read in the same suffix order as the field branch. This lets
          ' a line in one branch be compared directly with the matching line in the other.
          objPropertyBag.Properties("ButtonFontAlign").InitializeValues(objTabList.ButtonFontAlign)
          objPropertyBag.Properties("ButtonFontColor").InitializeValues(objTabList.ButtonFontColor)
          objPropertyBag.Properties("ButtonFontFamily").InitializeValues(objTabList.ButtonFontFamily)
          objPropertyBag.Properties("ButtonFontSize").InitializeValues(objTabList.ButtonFontSize)
          objPropertyBag.Properties("ButtonFontWeight").InitializeValues(objTabList.ButtonFontWeight)
          objPropertyBag.Properties("ButtonFontPadLeft").InitializeValues(objTabList.ButtonFontPadLeft)
          objPropertyBag.Properties("ButtonFontStyle").InitializeValues(objTabList.ButtonFontStyle)
          objPropertyBag.Properties("ButtonFontPadRight").InitializeValues(objTabList.ButtonFontPadRight)
          objPropertyBag.Properties("ItemFontAlign").InitializeValues(objTabList.ItemFontAlign)
          objPropertyBag.Properties("ItemFontColor").InitializeValues(objTabList.ItemFontColor)
          objPropertyBag.Properties("ItemFontFamily").InitializeValues(objTabList.ItemFontFamily)
          objPropertyBag.Properties("ItemFontSize").InitializeValues(objTabList.ItemFontSize)
          objPropertyBag.Properties("ItemFontWeight").InitializeValues(objTabList.ItemFontWeight)
          objPropertyBag.Properties("ItemFontPadLeft").InitializeValues(objTabList.ItemFontPadLeft)
          objPropertyBag.Properties("ItemFontStyle").InitializeValues(objTabList.ItemFontStyle)
          objPropertyBag.Properties("ItemFontPadRight").InitializeValues(objTabList.ItemFontPadRight)
          objPropertyBag.Properties("HoverFontAlign").InitializeValues(objTabList.HoverFontAlign)
          objPropertyBag.Properties("HoverFontColor").InitializeValues(objTabList.HoverFontColor)
          objPropertyBag.Properties("HoverFontFamily").InitializeValues(objTabList.HoverFontFamily)
          objPropertyBag.Properties("HoverFontSize").InitializeValues(objTabList.HoverFontSize)
          objPropertyBag.Properties("HoverFontWeight").InitializeValues(objTabList.HoverFontWeight)
          objPropertyBag.Properties("HoverFontPadLeft").InitializeValues(objTabList.HoverFontPadLeft)
          objPropertyBag.Properties("HoverFontStyle").InitializeValues(objTabList.HoverFontStyle)
          objPropertyBag.Properties("HoverFontPadRight").InitializeValues(objTabList.HoverFontPadRight)
          objPropertyBag.Properties("ZIndex").InitializeValues(objTabList.ZIndex)
          objPropertyBag.Properties("DividerHeight").InitializeValues(objTabList.DividerHeight)
          objPropertyBag.Properties("DividerColor").InitializeValues(objTabList.DividerColor)
          objPropertyBag.Properties("Effect").InitializeValues(objTabList.Effect)
          objPropertyBag.Properties("ExpandMode").InitializeValues(objTabList.ExpandMode)
          objPropertyBag.Properties("ButtonBackgroundImage").InitializeValues(objTabList.ButtonBackgroundImage)
          objPropertyBag.Properties("SelectButtonBackgroundImage").InitializeValues(objTabList.SelectButtonBackgroundImage)
          objPropertyBag.Properties("FollowYScroll").InitializeValues(objTabList.FollowYScroll)
          objPropertyBag.Properties("GenPrefix").InitializeValues(objTabList.GenPrefix)
          objPropertyBag.Properties("SectionHeight").InitializeValues(objTabList.SectionHeight)
          ' The BHover entries are taken from objTabList's BHover properties. They do not fall
          ' back to this instance's values when the passed object's values are empty.
          objPropertyBag.Properties("BHoverFontAlign").InitializeValues(objTabList.BHoverFontAlign)
          objPropertyBag.Properties("BHoverFontColor").InitializeValues(objTabList.BHoverFontColor)
          objPropertyBag.Properties("BHoverFontFamily").InitializeValues(objTabList.BHoverFontFamily)
          objPropertyBag.Properties("BHoverFontSize").InitializeValues(objTabList.BHoverFontSize)
          objPropertyBag.Properties("BHoverFontWeight").InitializeValues(objTabList.BHoverFontWeight)
          objPropertyBag.Properties("BHoverFontPadLeft").InitializeValues(objTabList.BHoverFontPadLeft)
          objPropertyBag.Properties("BHoverFontStyle").InitializeValues(objTabList.BHoverFontStyle)
          objPropertyBag.Properties("BHoverFontPadRight").InitializeValues(objTabList.BHoverFontPadRight)
          objPropertyBag.Properties("IsEdit").InitializeValues(objTabList.IsEdit)
          objPropertyBag.Properties("BorderColor").InitializeValues(objTabList.BorderColor)
          objPropertyBag.Properties("CssClass").InitializeValues(objTabList.CssClass)
          objPropertyBag.Properties("DefaultTabCssOff").InitializeValues(objTabList.DefaultTabCssOff)
          objPropertyBag.Properties("DefaultTabCssOn").InitializeValues(objTabList.DefaultTabCssOn)
          objPropertyBag.Properties("DefaultItemCssOff").InitializeValues(objTabList.DefaultItemCssOff)
          objPropertyBag.Properties("DefaultItemCssOn").InitializeValues(objTabList.DefaultItemCssOn)
          objPropertyBag.Properties("IconPosition").InitializeValues(objTabList.IconPosition)
          ' The final entry matches ScrollMode in the field branch. After this line the bag holds
          ' every key that both branches write.
          objPropertyBag.Properties("ScrollMode").InitializeValues(objTabList.ScrollMode)
        End If

      Catch caughtException As Exception
        ' ThrowErrors decides how the failure is reported. Either way, the code after the If still
        ' runs when reporting returns normally, so the bag is discarded in both cases.
        If Me.ThrowErrors Then            'Throw Error if desired
          ' The exception is passed to RaiseError together with this instance as the source. What
          ' happens next depends on RaiseError's own handling.
          RaiseError(Me, caughtException) 'Dispatch to Error Handler
        Else
          ' The exception is published through the Microsoft Application Blocks ExceptionManager
          ' and then swallowed here. The caller sees only a Nothing result, with no exception.
          ExceptionManager.Publish(caughtException) 'Default behavior for this library - publish through the Exception Manager
        End If
        ' Discards a partly filled bag. For example, if the 40th lookup throws, the first 39
        ' entries have already been set, and without this line that incomplete bag would be
        ' returned as though it were valid.
        objPropertyBag = Nothing
      End Try

      ' This is the one exit on the success path. It returns the filled bag, or Nothing after an
      ' error, so callers must test for Nothing before using the result.
      Return objPropertyBag
    End Function

#End Region


  End Class
End Namespace
