Imports System.ComponentModel
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Transport.Base

Namespace Transport

    Partial Public Class TabList
        Inherits beldaVan.Transport.Base


#Region " Custom Methods "

        ''' <summary>
        ''' Builds a property bag describing every tab list setting. Each entry takes its title,
        ''' category and description from Properties under the same name. The incoming bag is always
        ''' replaced by a new one, so anything the caller had put in it is lost. The result is both
        ''' written back through pbBag and returned.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, _
               Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            ' Any failure while building discards the partly filled bag rather than returning one
            ' that lacks some settings.
            Try
                ' Created fresh on each call; the incoming pbBag is never read.
                pbBag = New PropertyBag
                ' Declared once as PropertySpec and later handed PropertyUserSpec and
                ' PropertyRoleSpec objects as well. Each Properties.Add call passes whichever spec
                ' object ps holds at that moment, whatever its concrete type.
                Dim ps As PropertySpec
                ' Each setting name appears four times on its line: as the bag property name and
                ' as the key for the title, category and description lookups. Renaming a setting
                ' means changing all four, or the entry and its metadata will refer to different
                ' names.
                ps = New PropertySpec("IDTabList", Properties("IDTabList").Title, GetType(System.Int32), Properties("IDTabList").Category, Properties("IDTabList").Description)
                ' The key is locked on its own spec, so it stays read-only even when the caller
                ' passes IsReadOnly as False.
                ps.IsReadOnly = True
                ' Passed through unchanged, including Nothing.
                pbBag.DisplayProperty = DisplayProperty
                ' Only Nothing falls back to the key; an empty string is passed through as the
                ' default property.
                If DefaultProperty Is Nothing Then pbBag.DefaultProperty = "IDTabList" Else pbBag.DefaultProperty = DefaultProperty
                ' The single ps variable is reused for every setting. Each spec must be added
                ' before ps is reassigned, or that setting is silently left out of the bag.
                pbBag.Properties.Add(ps)
                ' Built with its own spec type, unlike the other integer settings, which use plain
                ' PropertySpec.
                ps = New PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(System.Int32), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                ' CreatedByUsersID has the same Int32 type as IDTabList and PortalID, and only the
                ' spec class differs. Its constructor call takes no trailing argument, unlike the
                ' String settings that end with True.
                pbBag.Properties.Add(ps)
                ' CreatedDate is the only entry in the bag typed DateTime. Every other setting is
                ' Int32, Boolean or String.
                ps = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(System.DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                ' Every Add here follows its own constructor on the line above. All 85 entries
                ' keep this pattern of one New and one Add, so a new setting needs both lines.
                pbBag.Properties.Add(ps)
                ' String settings are built with PropertyRoleSpec and a final True argument, while
                ' numeric and Boolean settings use plain PropertySpec. A setting whose type
                ' changes should also move to the matching form.
                ps = New PropertyRoleSpec("Title", Properties("Title").Title, GetType(System.String), Properties("Title").Category, Properties("Title").Description, True)
                ' For this entry the key and the member share a word: Properties("Title").Title
                ' reads the Title member of the metadata stored under the key "Title". It works
                ' exactly as Properties("PortalID").Title does for PortalID.
                pbBag.Properties.Add(ps)
                ' PortalID is Int32 with plain PropertySpec, the same form used for IDTabList.
                ' Unlike IDTabList, its spec gets no IsReadOnly of its own.
                ps = New PropertySpec("PortalID", Properties("PortalID").Title, GetType(System.Int32), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(ps)
                ' Colors are declared as String rather than a color type. These entries hold any
                ' text, and nothing on these lines checks the format of a color value.
                ps = New PropertyRoleSpec("BackgroundColor", Properties("BackgroundColor").Title, GetType(System.String), Properties("BackgroundColor").Category, Properties("BackgroundColor").Description, True)
                pbBag.Properties.Add(ps)
                ' Image settings are likewise String, and nothing here checks that the value names
                ' an existing image. BackgroundImage, ClearPixelImage, the six scroll images and
                ' the two button background images all accept any text.
                ps = New PropertyRoleSpec("BackgroundImage", Properties("BackgroundImage").Title, GetType(System.String), Properties("BackgroundImage").Category, Properties("BackgroundImage").Description, True)
                pbBag.Properties.Add(ps)
                ' ButtonColor leads the Button color set. The four ButtonInner and ButtonOuter
                ' highlight and shadow colors that follow are matched later by
                ' InnerHighlightColor, InnerShadowColor, OuterHighlightColor and OuterShadowColor,
                ' which drop the Button prefix.
                ps = New PropertyRoleSpec("ButtonColor", Properties("ButtonColor").Title, GetType(System.String), Properties("ButtonColor").Category, Properties("ButtonColor").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("ButtonInnerHighlightColor", Properties("ButtonInnerHighlightColor").Title, GetType(System.String), Properties("ButtonInnerHighlightColor").Category, Properties("ButtonInnerHighlightColor").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("ButtonInnerShadowColor", Properties("ButtonInnerShadowColor").Title, GetType(System.String), Properties("ButtonInnerShadowColor").Category, Properties("ButtonInnerShadowColor").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("ButtonOuterHighlightColor", Properties("ButtonOuterHighlightColor").Title, GetType(System.String), Properties("ButtonOuterHighlightColor").Category, Properties("ButtonOuterHighlightColor").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("ButtonOuterShadowColor", Properties("ButtonOuterShadowColor").Title, GetType(System.String), Properties("ButtonOuterShadowColor").Category, Properties("ButtonOuterShadowColor").Description, True)
                pbBag.Properties.Add(ps)
                ' ClearPixelImage is String like the other image settings. Its place in the list
                ' does not affect its lookups, which go by name.
                ps = New PropertyRoleSpec("ClearPixelImage", Properties("ClearPixelImage").Title, GetType(System.String), Properties("ClearPixelImage").Category, Properties("ClearPixelImage").Description, True)
                pbBag.Properties.Add(ps)
                ' IconHeight and IconWidth are a pair of Int32 entries. Changing the type of one
                ' without the other would leave the two icon dimensions declared differently in
                ' the bag.
                ps = New PropertySpec("IconHeight", Properties("IconHeight").Title, GetType(System.Int32), Properties("IconHeight").Category, Properties("IconHeight").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("IconWidth", Properties("IconWidth").Title, GetType(System.Int32), Properties("IconWidth").Category, Properties("IconWidth").Description)
                pbBag.Properties.Add(ps)
                ' ItemSpacing is declared Int32, like the icon sizes and border sizes. It is not
                ' String like PanelHeight and PanelWidth.
                ps = New PropertySpec("ItemSpacing", Properties("ItemSpacing").Title, GetType(System.Int32), Properties("ItemSpacing").Category, Properties("ItemSpacing").Description)
                pbBag.Properties.Add(ps)
                ' LoadingText, like Title and GenPrefix, is a String entry that is not a color,
                ' image, font or CSS setting. It still takes the PropertyRoleSpec form with the
                ' trailing True.
                ps = New PropertyRoleSpec("LoadingText", Properties("LoadingText").Title, GetType(System.String), Properties("LoadingText").Category, Properties("LoadingText").Description, True)
                pbBag.Properties.Add(ps)
                ' This unprefixed set of four repeats ButtonInnerHighlightColor through
                ' ButtonOuterShadowColor in the same order: Inner before Outer, and Highlight
                ' before Shadow. A fifth color added to only one set would leave the two sets
                ' unmatched.
                ps = New PropertyRoleSpec("InnerHighlightColor", Properties("InnerHighlightColor").Title, GetType(System.String), Properties("InnerHighlightColor").Category, Properties("InnerHighlightColor").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("InnerShadowColor", Properties("InnerShadowColor").Title, GetType(System.String), Properties("InnerShadowColor").Category, Properties("InnerShadowColor").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("OuterHighlightColor", Properties("OuterHighlightColor").Title, GetType(System.String), Properties("OuterHighlightColor").Category, Properties("OuterHighlightColor").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("OuterShadowColor", Properties("OuterShadowColor").Title, GetType(System.String), Properties("OuterShadowColor").Category, Properties("OuterShadowColor").Description, True)
                pbBag.Properties.Add(ps)
                ' The six scroll images run Down before Up, and within each direction the order is
                ' Active, Disabled, Enabled. Keeping that order makes a missing state easy to spot
                ' when editing the list.
                ps = New PropertyRoleSpec("ScrollDownActiveImage", Properties("ScrollDownActiveImage").Title, GetType(System.String), Properties("ScrollDownActiveImage").Category, Properties("ScrollDownActiveImage").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("ScrollDownDisabledImage", Properties("ScrollDownDisabledImage").Title, GetType(System.String), Properties("ScrollDownDisabledImage").Category, Properties("ScrollDownDisabledImage").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("ScrollDownEnabledImage", Properties("ScrollDownEnabledImage").Title, GetType(System.String), Properties("ScrollDownEnabledImage").Category, Properties("ScrollDownEnabledImage").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("ScrollUpActiveImage", Properties("ScrollUpActiveImage").Title, GetType(System.String), Properties("ScrollUpActiveImage").Category, Properties("ScrollUpActiveImage").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("ScrollUpDisabledImage", Properties("ScrollUpDisabledImage").Title, GetType(System.String), Properties("ScrollUpDisabledImage").Category, Properties("ScrollUpDisabledImage").Description, True)
                pbBag.Properties.Add(ps)
                ' ScrollUpEnabledImage closes the scroll image set, whose Down and Up halves each
                ' hold three entries.
                ps = New PropertyRoleSpec("ScrollUpEnabledImage", Properties("ScrollUpEnabledImage").Title, GetType(System.String), Properties("ScrollUpEnabledImage").Category, Properties("ScrollUpEnabledImage").Description, True)
                pbBag.Properties.Add(ps)
                ' Only this setting and FollowYScroll are typed Boolean in the bag.
                ps = New PropertySpec("AutoSizeToFrame", Properties("AutoSizeToFrame").Title, GetType(System.Boolean), Properties("AutoSizeToFrame").Category, Properties("AutoSizeToFrame").Description)
                ' Boolean entries use plain PropertySpec with no trailing argument, the same form
                ' as the Int32 entries.
                pbBag.Properties.Add(ps)
                ' BorderSize and ButtonBorderSize are Int32, while BorderColor, added much later,
                ' is String. The border settings are spread across the list rather than grouped.
                ps = New PropertySpec("BorderSize", Properties("BorderSize").Title, GetType(System.Int32), Properties("BorderSize").Category, Properties("BorderSize").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("ButtonBorderSize", Properties("ButtonBorderSize").Title, GetType(System.Int32), Properties("ButtonBorderSize").Category, Properties("ButtonBorderSize").Description)
                pbBag.Properties.Add(ps)
                ' ButtonHeight is Int32, as are IconHeight, DividerHeight and SectionHeight,
                ' whereas PanelHeight just below is String. The word Height in a name does not
                ' tell which type a setting has.
                ps = New PropertySpec("ButtonHeight", Properties("ButtonHeight").Title, GetType(System.Int32), Properties("ButtonHeight").Category, Properties("ButtonHeight").Description)
                pbBag.Properties.Add(ps)
                ' PanelHeight and PanelWidth are typed String, while PanelTop beside them is
                ' Int32. Keep the declared type in step with the stored value when changing any of
                ' them.
                ps = New PropertyRoleSpec("PanelHeight", Properties("PanelHeight").Title, GetType(System.String), Properties("PanelHeight").Category, Properties("PanelHeight").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("PanelTop", Properties("PanelTop").Title, GetType(System.Int32), Properties("PanelTop").Category, Properties("PanelTop").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("PanelWidth", Properties("PanelWidth").Title, GetType(System.String), Properties("PanelWidth").Category, Properties("PanelWidth").Description, True)
                pbBag.Properties.Add(ps)
                ' The Button, Item, Hover and BHover font groups each carry the same eight
                ' settings. Align and the two pads are Int32, and the other five are String. Keep
                ' the groups matching when adding or removing a font setting.
                ps = New PropertySpec("ButtonFontAlign", Properties("ButtonFontAlign").Title, GetType(System.Int32), Properties("ButtonFontAlign").Category, Properties("ButtonFontAlign").Description)
                ' Within each font group the order is Align, Color, Family, Size, Weight, PadLeft,
                ' Style, PadRight, so Style sits between the two pads. The Item, Hover and BHover
                ' groups follow the same order.
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("ButtonFontColor", Properties("ButtonFontColor").Title, GetType(System.String), Properties("ButtonFontColor").Category, Properties("ButtonFontColor").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("ButtonFontFamily", Properties("ButtonFontFamily").Title, GetType(System.String), Properties("ButtonFontFamily").Category, Properties("ButtonFontFamily").Description, True)
                pbBag.Properties.Add(ps)
                ' The FontSize entry is String, not Int32, in all four groups. A font size is
                ' therefore held as text while the two pads in the same group are integers.
                ps = New PropertyRoleSpec("ButtonFontSize", Properties("ButtonFontSize").Title, GetType(System.String), Properties("ButtonFontSize").Category, Properties("ButtonFontSize").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("ButtonFontWeight", Properties("ButtonFontWeight").Title, GetType(System.String), Properties("ButtonFontWeight").Category, Properties("ButtonFontWeight").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("ButtonFontPadLeft", Properties("ButtonFontPadLeft").Title, GetType(System.Int32), Properties("ButtonFontPadLeft").Category, Properties("ButtonFontPadLeft").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("ButtonFontStyle", Properties("ButtonFontStyle").Title, GetType(System.String), Properties("ButtonFontStyle").Category, Properties("ButtonFontStyle").Description, True)
                pbBag.Properties.Add(ps)
                ' ButtonFontPadRight ends the Button group. ItemFontAlign on the next line starts
                ' the Item group with no other setting between them.
                ps = New PropertySpec("ButtonFontPadRight", Properties("ButtonFontPadRight").Title, GetType(System.Int32), Properties("ButtonFontPadRight").Category, Properties("ButtonFontPadRight").Description)
                pbBag.Properties.Add(ps)
                ' The Item group uses the same eight names with Item in place of Button, with an
                ' identical type at each position.
                ps = New PropertySpec("ItemFontAlign", Properties("ItemFontAlign").Title, GetType(System.Int32), Properties("ItemFontAlign").Category, Properties("ItemFontAlign").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("ItemFontColor", Properties("ItemFontColor").Title, GetType(System.String), Properties("ItemFontColor").Category, Properties("ItemFontColor").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("ItemFontFamily", Properties("ItemFontFamily").Title, GetType(System.String), Properties("ItemFontFamily").Category, Properties("ItemFontFamily").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("ItemFontSize", Properties("ItemFontSize").Title, GetType(System.String), Properties("ItemFontSize").Category, Properties("ItemFontSize").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("ItemFontWeight", Properties("ItemFontWeight").Title, GetType(System.String), Properties("ItemFontWeight").Category, Properties("ItemFontWeight").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("ItemFontPadLeft", Properties("ItemFontPadLeft").Title, GetType(System.Int32), Properties("ItemFontPadLeft").Category, Properties("ItemFontPadLeft").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("ItemFontStyle", Properties("ItemFontStyle").Title, GetType(System.String), Properties("ItemFontStyle").Category, Properties("ItemFontStyle").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("ItemFontPadRight", Properties("ItemFontPadRight").Title, GetType(System.Int32), Properties("ItemFontPadRight").Category, Properties("ItemFontPadRight").Description)
                pbBag.Properties.Add(ps)
                ' The Hover group is not followed by BHover at once. Ten other settings, from
                ' ZIndex to SectionHeight, come between them, so the two hover groups sit apart in
                ' the list.
                ps = New PropertySpec("HoverFontAlign", Properties("HoverFontAlign").Title, GetType(System.Int32), Properties("HoverFontAlign").Category, Properties("HoverFontAlign").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("HoverFontColor", Properties("HoverFontColor").Title, GetType(System.String), Properties("HoverFontColor").Category, Properties("HoverFontColor").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("HoverFontFamily", Properties("HoverFontFamily").Title, GetType(System.String), Properties("HoverFontFamily").Category, Properties("HoverFontFamily").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("HoverFontSize", Properties("HoverFontSize").Title, GetType(System.String), Properties("HoverFontSize").Category, Properties("HoverFontSize").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("HoverFontWeight", Properties("HoverFontWeight").Title, GetType(System.String), Properties("HoverFontWeight").Category, Properties("HoverFontWeight").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("HoverFontPadLeft", Properties("HoverFontPadLeft").Title, GetType(System.Int32), Properties("HoverFontPadLeft").Category, Properties("HoverFontPadLeft").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("HoverFontStyle", Properties("HoverFontStyle").Title, GetType(System.String), Properties("HoverFontStyle").Category, Properties("HoverFontStyle").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("HoverFontPadRight", Properties("HoverFontPadRight").Title, GetType(System.Int32), Properties("HoverFontPadRight").Category, Properties("HoverFontPadRight").Description)
                pbBag.Properties.Add(ps)
                ' ZIndex is a plain Int32 entry. Nothing on this line bounds its value or ties it
                ' to any other setting.
                ps = New PropertySpec("ZIndex", Properties("ZIndex").Title, GetType(System.Int32), Properties("ZIndex").Category, Properties("ZIndex").Description)
                pbBag.Properties.Add(ps)
                ' DividerHeight is Int32 and DividerColor right after it is String, the usual
                ' split between sizes and colors in this list.
                ps = New PropertySpec("DividerHeight", Properties("DividerHeight").Title, GetType(System.Int32), Properties("DividerHeight").Category, Properties("DividerHeight").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("DividerColor", Properties("DividerColor").Title, GetType(System.String), Properties("DividerColor").Category, Properties("DividerColor").Description, True)
                pbBag.Properties.Add(ps)
                ' Effect and ExpandMode are declared Int32 with plain PropertySpec. Nothing on
                ' these lines limits them to a set of named choices, and the same holds for
                ' IconPosition and ScrollMode at the end.
                ps = New PropertySpec("Effect", Properties("Effect").Title, GetType(System.Int32), Properties("Effect").Category, Properties("Effect").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("ExpandMode", Properties("ExpandMode").Title, GetType(System.Int32), Properties("ExpandMode").Category, Properties("ExpandMode").Description)
                pbBag.Properties.Add(ps)
                ' ButtonBackgroundImage and SelectButtonBackgroundImage form a pair of String
                ' image entries. Like the other images, they take PropertyRoleSpec with the
                ' trailing True.
                ps = New PropertyRoleSpec("ButtonBackgroundImage", Properties("ButtonBackgroundImage").Title, GetType(System.String), Properties("ButtonBackgroundImage").Category, Properties("ButtonBackgroundImage").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("SelectButtonBackgroundImage", Properties("SelectButtonBackgroundImage").Title, GetType(System.String), Properties("SelectButtonBackgroundImage").Category, Properties("SelectButtonBackgroundImage").Description, True)
                pbBag.Properties.Add(ps)
                ' FollowYScroll is added far from AutoSizeToFrame, so the two Boolean entries are
                ' not grouped together.
                ps = New PropertySpec("FollowYScroll", Properties("FollowYScroll").Title, GetType(System.Boolean), Properties("FollowYScroll").Category, Properties("FollowYScroll").Description)
                pbBag.Properties.Add(ps)
                ' GenPrefix is String and uses the same PropertyRoleSpec form as the colors and
                ' images.
                ps = New PropertyRoleSpec("GenPrefix", Properties("GenPrefix").Title, GetType(System.String), Properties("GenPrefix").Category, Properties("GenPrefix").Description, True)
                pbBag.Properties.Add(ps)
                ' SectionHeight is Int32, and it is the last setting between the Hover and BHover
                ' groups.
                ps = New PropertySpec("SectionHeight", Properties("SectionHeight").Title, GetType(System.Int32), Properties("SectionHeight").Category, Properties("SectionHeight").Description)
                pbBag.Properties.Add(ps)
                ' The BHover group repeats the Hover group field for field; the names differ only
                ' by the leading B.
                ps = New PropertySpec("BHoverFontAlign", Properties("BHoverFontAlign").Title, GetType(System.Int32), Properties("BHoverFontAlign").Category, Properties("BHoverFontAlign").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("BHoverFontColor", Properties("BHoverFontColor").Title, GetType(System.String), Properties("BHoverFontColor").Category, Properties("BHoverFontColor").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("BHoverFontFamily", Properties("BHoverFontFamily").Title, GetType(System.String), Properties("BHoverFontFamily").Category, Properties("BHoverFontFamily").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("BHoverFontSize", Properties("BHoverFontSize").Title, GetType(System.String), Properties("BHoverFontSize").Category, Properties("BHoverFontSize").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("BHoverFontWeight", Properties("BHoverFontWeight").Title, GetType(System.String), Properties("BHoverFontWeight").Category, Properties("BHoverFontWeight").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("BHoverFontPadLeft", Properties("BHoverFontPadLeft").Title, GetType(System.Int32), Properties("BHoverFontPadLeft").Category, Properties("BHoverFontPadLeft").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("BHoverFontStyle", Properties("BHoverFontStyle").Title, GetType(System.String), Properties("BHoverFontStyle").Category, Properties("BHoverFontStyle").Description, True)
                pbBag.Properties.Add(ps)
                ' BHoverFontPadRight closes the fourth and last font group. That makes 32 font
                ' entries in total across Button, Item, Hover and BHover.
                ps = New PropertySpec("BHoverFontPadRight", Properties("BHoverFontPadRight").Title, GetType(System.Int32), Properties("BHoverFontPadRight").Category, Properties("BHoverFontPadRight").Description)
                pbBag.Properties.Add(ps)
                ' Declared as Int32, not Boolean, though AutoSizeToFrame and FollowYScroll are
                ' Boolean.
                ps = New PropertySpec("IsEdit", Properties("IsEdit").Title, GetType(System.Int32), Properties("IsEdit").Category, Properties("IsEdit").Description)
                pbBag.Properties.Add(ps)
                ' BorderColor is added here, far from BorderSize and ButtonBorderSize, so a search
                ' for border settings has to cover both places.
                ps = New PropertyRoleSpec("BorderColor", Properties("BorderColor").Title, GetType(System.String), Properties("BorderColor").Category, Properties("BorderColor").Description, True)
                pbBag.Properties.Add(ps)
                ' CssClass is a single String entry. The four Default CSS names that follow come
                ' in Off and On pairs, with the Tab pair before the Item pair.
                ps = New PropertyRoleSpec("CssClass", Properties("CssClass").Title, GetType(System.String), Properties("CssClass").Category, Properties("CssClass").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("DefaultTabCssOff", Properties("DefaultTabCssOff").Title, GetType(System.String), Properties("DefaultTabCssOff").Category, Properties("DefaultTabCssOff").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("DefaultTabCssOn", Properties("DefaultTabCssOn").Title, GetType(System.String), Properties("DefaultTabCssOn").Category, Properties("DefaultTabCssOn").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("DefaultItemCssOff", Properties("DefaultItemCssOff").Title, GetType(System.String), Properties("DefaultItemCssOff").Category, Properties("DefaultItemCssOff").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("DefaultItemCssOn", Properties("DefaultItemCssOn").Title, GetType(System.String), Properties("DefaultItemCssOn").Category, Properties("DefaultItemCssOn").Description, True)
                pbBag.Properties.Add(ps)
                ' IconPosition is Int32 and sits apart from IconHeight and IconWidth near the top.
                ' All three icon settings must be found separately when changing how icons are set
                ' up.
                ps = New PropertySpec("IconPosition", Properties("IconPosition").Title, GetType(System.Int32), Properties("IconPosition").Category, Properties("IconPosition").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("ScrollMode", Properties("ScrollMode").Title, GetType(System.Int32), Properties("ScrollMode").Category, Properties("ScrollMode").Description)
                ' ScrollMode is the last of the 85 entries. By the time IsReadOnly is applied
                ' below, the bag holds IDTabList plus 84 further settings.
                pbBag.Properties.Add(ps)
                ' Applied once, after every spec has been added, and covers the whole bag. The
                ' default of True gives a preview; False lets every setting except IDTabList be
                ' edited.
                pbBag.IsReadOnly = IsReadOnly

            Catch ex As Exception
                ' With ThrowErrors off, the exception is only published, and the caller gets
                ' Nothing both as the return value and through pbBag, so callers must check for
                ' Nothing. With it on, RaiseError decides what happens next.
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' Clears the caller's reference too, since pbBag is ByRef.
                pbBag = Nothing
            End Try

            ' Returns the same object now held in pbBag.
            Return pbBag

        End Function

#End Region ' ============================================================================================

    End Class


End Namespace
