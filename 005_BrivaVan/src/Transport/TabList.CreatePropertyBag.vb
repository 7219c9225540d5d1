' Builds a new property bag that describes the fields of a TabList, so they can be read and edited
' by name. The single function creates the bag, marks the identity field read-only and picks a
' default property. It then appends one spec per field, taking each field's title, category and
' description from the class's Properties lookup under the same key. Plain specs carry the
' Integer, Date and Boolean fields, text specs carry the String fields with two extra arguments,
' and one user spec carries the creator id. The bag reaches the caller through both the ByRef
' argument and the return value, and after a handled exception both are Nothing.
Namespace Transport
    Partial Public Class TabList
        Inherits beldaVan.Transport.Base

        ''' <summary>
        ''' pbBag is ByRef and is overwritten at once, so any bag the caller passes in is never read
        ''' or changed. The caller's variable ends up holding the new bag, which is the same
        ''' reference the function returns. DefaultProperty and DisplayProperty are optional and
        ''' default to Nothing. For example, CreatePropertyBag(x) leaves x and the return value
        ''' holding one bag whose DefaultProperty is IDTabList and whose DisplayProperty is Nothing.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            ' One Try covers everything from creating the bag to the last Add. If any single spec
            ' fails, for example because a Properties lookup throws, the whole partly filled bag
            ' is abandoned instead of being returned.
            Try
                ' A new bag is created on every call, so repeated calls never pile up duplicate
                ' specs from earlier calls.
                pbBag = New beldaVan.Core.Support.PropertyBag
                ' The identity field is added first. Each spec repeats its key five times: once as
                ' the name and once in each of the four Properties lookups. All five must stay
                ' identical, or the spec would be named one way but titled and described from a
                ' different entry.
                Dim b As beldaVan.Core.Support.PropertySpec = New beldaVan.Core.Support.PropertySpec("IDTabList", Properties("IDTabList").Title, GetType(Integer), Properties("IDTabList").Category, Properties("IDTabList").Description)
                ' This is the only spec this method marks read-only. All other specs keep whatever
                ' IsReadOnly value their constructors give them.
                b.IsReadOnly = True
                ' DisplayProperty is copied through unchanged, including Nothing when the caller
                ' omits it.
                pbBag.DisplayProperty = DisplayProperty
                ' Only a Nothing argument triggers the fallback. A zero-length string is not
                ' Nothing under Is, so it is stored as given.
                If DefaultProperty Is Nothing Then
                    ' The fallback is the identity field, which is the spec added just below.
                    pbBag.DefaultProperty = "IDTabList"
                Else
                    ' The caller's name is not checked against the names added in this method, so
                    ' a name that matches no spec is still stored as the default.
                    pbBag.DefaultProperty = DefaultProperty
                End If
                ' The read-only flag is set before this Add, so the spec enters the collection
                ' already marked. The variable b is reused for every following spec; assigning it
                ' a new spec does not remove the one already added.
                pbBag.Properties.Add(b)
                ' The creator id uses PropertyUserSpec rather than PropertySpec but is still
                ' declared Integer. Because it is stored in b, PropertyUserSpec has to be
                ' assignable to the PropertySpec variable.
                b = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(b)
                ' CreatedDate is the only Date-typed spec in the bag. Like the creator id, this
                ' method does not mark it read-only.
                b = New beldaVan.Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(b)
                ' Text specs take two extra arguments after the description, here an empty string
                ' and 150. Title is the only field given 150.
                b = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, "", 150)
                pbBag.Properties.Add(b)
                ' PortalID is a plain Integer spec with no extra arguments.
                b = New beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(b)
                ' Every field whose name ends in Color passes 6 as the last text-spec argument,
                ' from BackgroundColor through ButtonFontColor, DividerColor and BorderColor.
                b = New beldaVan.Core.Support.PropertyTextSpec("BackgroundColor", Properties("BackgroundColor").Title, GetType(String), Properties("BackgroundColor").Category, Properties("BackgroundColor").Description, "", 6)
                pbBag.Properties.Add(b)
                ' Every image field passes 250: BackgroundImage, ClearPixelImage, the six scroll
                ' images and both button background images.
                b = New beldaVan.Core.Support.PropertyTextSpec("BackgroundImage", Properties("BackgroundImage").Title, GetType(String), Properties("BackgroundImage").Category, Properties("BackgroundImage").Description, "", 250)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("ButtonColor", Properties("ButtonColor").Title, GetType(String), Properties("ButtonColor").Category, Properties("ButtonColor").Description, "", 6)
                pbBag.Properties.Add(b)
                ' The button's highlight and shadow colors are four separate specs, added inner
                ' before outer and highlight before shadow. The same order repeats below for the
                ' four colors without the Button prefix.
                b = New beldaVan.Core.Support.PropertyTextSpec("ButtonInnerHighlightColor", Properties("ButtonInnerHighlightColor").Title, GetType(String), Properties("ButtonInnerHighlightColor").Category, Properties("ButtonInnerHighlightColor").Description, "", 6)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("ButtonInnerShadowColor", Properties("ButtonInnerShadowColor").Title, GetType(String), Properties("ButtonInnerShadowColor").Category, Properties("ButtonInnerShadowColor").Description, "", 6)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("ButtonOuterHighlightColor", Properties("ButtonOuterHighlightColor").Title, GetType(String), Properties("ButtonOuterHighlightColor").Category, Properties("ButtonOuterHighlightColor").Description, "", 6)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("ButtonOuterShadowColor", Properties("ButtonOuterShadowColor").Title, GetType(String), Properties("ButtonOuterShadowColor").Category, Properties("ButtonOuterShadowColor").Description, "", 6)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("ClearPixelImage", Properties("ClearPixelImage").Title, GetType(String), Properties("ClearPixelImage").Category, Properties("ClearPixelImage").Description, "", 250)
                pbBag.Properties.Add(b)
                ' IconHeight, IconWidth and ItemSpacing are plain Integer specs, so the text-spec
                ' extra arguments do not apply to them.
                b = New beldaVan.Core.Support.PropertySpec("IconHeight", Properties("IconHeight").Title, GetType(Integer), Properties("IconHeight").Category, Properties("IconHeight").Description)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertySpec("IconWidth", Properties("IconWidth").Title, GetType(Integer), Properties("IconWidth").Category, Properties("IconWidth").Description)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertySpec("ItemSpacing", Properties("ItemSpacing").Title, GetType(Integer), Properties("ItemSpacing").Category, Properties("ItemSpacing").Description)
                pbBag.Properties.Add(b)
                ' LoadingText is the only field given 25.
                b = New beldaVan.Core.Support.PropertyTextSpec("LoadingText", Properties("LoadingText").Title, GetType(String), Properties("LoadingText").Category, Properties("LoadingText").Description, "", 25)
                pbBag.Properties.Add(b)
                ' These four colors follow the same inner, outer, highlight and shadow order as
                ' the button colors above and also pass 6.
                b = New beldaVan.Core.Support.PropertyTextSpec("InnerHighlightColor", Properties("InnerHighlightColor").Title, GetType(String), Properties("InnerHighlightColor").Category, Properties("InnerHighlightColor").Description, "", 6)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("InnerShadowColor", Properties("InnerShadowColor").Title, GetType(String), Properties("InnerShadowColor").Category, Properties("InnerShadowColor").Description, "", 6)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("OuterHighlightColor", Properties("OuterHighlightColor").Title, GetType(String), Properties("OuterHighlightColor").Category, Properties("OuterHighlightColor").Description, "", 6)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("OuterShadowColor", Properties("OuterShadowColor").Title, GetType(String), Properties("OuterShadowColor").Category, Properties("OuterShadowColor").Description, "", 6)
                pbBag.Properties.Add(b)
                ' The six scroll image specs are added down before up, and within each direction
                ' in the order Active, Disabled, Enabled.
                b = New beldaVan.Core.Support.PropertyTextSpec("ScrollDownActiveImage", Properties("ScrollDownActiveImage").Title, GetType(String), Properties("ScrollDownActiveImage").Category, Properties("ScrollDownActiveImage").Description, "", 250)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("ScrollDownDisabledImage", Properties("ScrollDownDisabledImage").Title, GetType(String), Properties("ScrollDownDisabledImage").Category, Properties("ScrollDownDisabledImage").Description, "", 250)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("ScrollDownEnabledImage", Properties("ScrollDownEnabledImage").Title, GetType(String), Properties("ScrollDownEnabledImage").Category, Properties("ScrollDownEnabledImage").Description, "", 250)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("ScrollUpActiveImage", Properties("ScrollUpActiveImage").Title, GetType(String), Properties("ScrollUpActiveImage").Category, Properties("ScrollUpActiveImage").Description, "", 250)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("ScrollUpDisabledImage", Properties("ScrollUpDisabledImage").Title, GetType(String), Properties("ScrollUpDisabledImage").Category, Properties("ScrollUpDisabledImage").Description, "", 250)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("ScrollUpEnabledImage", Properties("ScrollUpEnabledImage").Title, GetType(String), Properties("ScrollUpEnabledImage").Category, Properties("ScrollUpEnabledImage").Description, "", 250)
                pbBag.Properties.Add(b)
                ' AutoSizeToFrame is one of only two Boolean specs; the other is FollowYScroll
                ' further down.
                b = New beldaVan.Core.Support.PropertySpec("AutoSizeToFrame", Properties("AutoSizeToFrame").Title, GetType(Boolean), Properties("AutoSizeToFrame").Category, Properties("AutoSizeToFrame").Description)
                pbBag.Properties.Add(b)
                ' BorderSize, ButtonBorderSize and ButtonHeight are plain Integer specs.
                b = New beldaVan.Core.Support.PropertySpec("BorderSize", Properties("BorderSize").Title, GetType(Integer), Properties("BorderSize").Category, Properties("BorderSize").Description)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertySpec("ButtonBorderSize", Properties("ButtonBorderSize").Title, GetType(Integer), Properties("ButtonBorderSize").Category, Properties("ButtonBorderSize").Description)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertySpec("ButtonHeight", Properties("ButtonHeight").Title, GetType(Integer), Properties("ButtonHeight").Category, Properties("ButtonHeight").Description)
                pbBag.Properties.Add(b)
                ' PanelHeight and PanelWidth are String text specs passing 4, while PanelTop,
                ' added between them, is Integer. The three panel fields are therefore typed
                ' differently, and changing the type of one does not change the others.
                b = New beldaVan.Core.Support.PropertyTextSpec("PanelHeight", Properties("PanelHeight").Title, GetType(String), Properties("PanelHeight").Category, Properties("PanelHeight").Description, "", 4)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertySpec("PanelTop", Properties("PanelTop").Title, GetType(Integer), Properties("PanelTop").Category, Properties("PanelTop").Description)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("PanelWidth", Properties("PanelWidth").Title, GetType(String), Properties("PanelWidth").Category, Properties("PanelWidth").Description, "", 4)
                pbBag.Properties.Add(b)
                ' Font settings come in four groups, Button, Item, Hover and BHover. Each group
                ' has the same eight specs: Align and the two pads as Integer, Color with 6,
                ' Family and Style with 50, and Size and Weight with 10.
                b = New beldaVan.Core.Support.PropertySpec("ButtonFontAlign", Properties("ButtonFontAlign").Title, GetType(Integer), Properties("ButtonFontAlign").Category, Properties("ButtonFontAlign").Description)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("ButtonFontColor", Properties("ButtonFontColor").Title, GetType(String), Properties("ButtonFontColor").Category, Properties("ButtonFontColor").Description, "", 6)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("ButtonFontFamily", Properties("ButtonFontFamily").Title, GetType(String), Properties("ButtonFontFamily").Category, Properties("ButtonFontFamily").Description, "", 50)
                pbBag.Properties.Add(b)
                ' Font size and weight are String specs, unlike the alignment and the pads, which
                ' are Integer.
                b = New beldaVan.Core.Support.PropertyTextSpec("ButtonFontSize", Properties("ButtonFontSize").Title, GetType(String), Properties("ButtonFontSize").Category, Properties("ButtonFontSize").Description, "", 10)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("ButtonFontWeight", Properties("ButtonFontWeight").Title, GetType(String), Properties("ButtonFontWeight").Category, Properties("ButtonFontWeight").Description, "", 10)
                pbBag.Properties.Add(b)
                ' PadLeft is added before Style and PadRight after it, so the two pads are not
                ' next to each other in the collection. The same interleaving repeats in every
                ' font group.
                b = New beldaVan.Core.Support.PropertySpec("ButtonFontPadLeft", Properties("ButtonFontPadLeft").Title, GetType(Integer), Properties("ButtonFontPadLeft").Category, Properties("ButtonFontPadLeft").Description)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("ButtonFontStyle", Properties("ButtonFontStyle").Title, GetType(String), Properties("ButtonFontStyle").Category, Properties("ButtonFontStyle").Description, "", 50)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertySpec("ButtonFontPadRight", Properties("ButtonFontPadRight").Title, GetType(Integer), Properties("ButtonFontPadRight").Category, Properties("ButtonFontPadRight").Description)
                pbBag.Properties.Add(b)
                ' The Item font group has the same eight specs, in the same order, as the Button
                ' group above.
                b = New beldaVan.Core.Support.PropertySpec("ItemFontAlign", Properties("ItemFontAlign").Title, GetType(Integer), Properties("ItemFontAlign").Category, Properties("ItemFontAlign").Description)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("ItemFontColor", Properties("ItemFontColor").Title, GetType(String), Properties("ItemFontColor").Category, Properties("ItemFontColor").Description, "", 6)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("ItemFontFamily", Properties("ItemFontFamily").Title, GetType(String), Properties("ItemFontFamily").Category, Properties("ItemFontFamily").Description, "", 50)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("ItemFontSize", Properties("ItemFontSize").Title, GetType(String), Properties("ItemFontSize").Category, Properties("ItemFontSize").Description, "", 10)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("ItemFontWeight", Properties("ItemFontWeight").Title, GetType(String), Properties("ItemFontWeight").Category, Properties("ItemFontWeight").Description, "", 10)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertySpec("ItemFontPadLeft", Properties("ItemFontPadLeft").Title, GetType(Integer), Properties("ItemFontPadLeft").Category, Properties("ItemFontPadLeft").Description)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("ItemFontStyle", Properties("ItemFontStyle").Title, GetType(String), Properties("ItemFontStyle").Category, Properties("ItemFontStyle").Description, "", 50)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertySpec("ItemFontPadRight", Properties("ItemFontPadRight").Title, GetType(Integer), Properties("ItemFontPadRight").Category, Properties("ItemFontPadRight").Description)
                pbBag.Properties.Add(b)
                ' The Hover font group again uses the same layout and order.
                b = New beldaVan.Core.Support.PropertySpec("HoverFontAlign", Properties("HoverFontAlign").Title, GetType(Integer), Properties("HoverFontAlign").Category, Properties("HoverFontAlign").Description)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("HoverFontColor", Properties("HoverFontColor").Title, GetType(String), Properties("HoverFontColor").Category, Properties("HoverFontColor").Description, "", 6)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("HoverFontFamily", Properties("HoverFontFamily").Title, GetType(String), Properties("HoverFontFamily").Category, Properties("HoverFontFamily").Description, "", 50)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("HoverFontSize", Properties("HoverFontSize").Title, GetType(String), Properties("HoverFontSize").Category, Properties("HoverFontSize").Description, "", 10)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("HoverFontWeight", Properties("HoverFontWeight").Title, GetType(String), Properties("HoverFontWeight").Category, Properties("HoverFontWeight").Description, "", 10)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertySpec("HoverFontPadLeft", Properties("HoverFontPadLeft").Title, GetType(Integer), Properties("HoverFontPadLeft").Category, Properties("HoverFontPadLeft").Description)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("HoverFontStyle", Properties("HoverFontStyle").Title, GetType(String), Properties("HoverFontStyle").Category, Properties("HoverFontStyle").Description, "", 50)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertySpec("HoverFontPadRight", Properties("HoverFontPadRight").Title, GetType(Integer), Properties("HoverFontPadRight").Category, Properties("HoverFontPadRight").Description)
                pbBag.Properties.Add(b)
                ' ZIndex, DividerHeight, Effect and ExpandMode are plain Integer specs, with no
                ' range or list of values given here.
                b = New beldaVan.Core.Support.PropertySpec("ZIndex", Properties("ZIndex").Title, GetType(Integer), Properties("ZIndex").Category, Properties("ZIndex").Description)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertySpec("DividerHeight", Properties("DividerHeight").Title, GetType(Integer), Properties("DividerHeight").Category, Properties("DividerHeight").Description)
                pbBag.Properties.Add(b)
                ' DividerColor follows the color rule and passes 6.
                b = New beldaVan.Core.Support.PropertyTextSpec("DividerColor", Properties("DividerColor").Title, GetType(String), Properties("DividerColor").Category, Properties("DividerColor").Description, "", 6)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertySpec("Effect", Properties("Effect").Title, GetType(Integer), Properties("Effect").Category, Properties("Effect").Description)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertySpec("ExpandMode", Properties("ExpandMode").Title, GetType(Integer), Properties("ExpandMode").Category, Properties("ExpandMode").Description)
                pbBag.Properties.Add(b)
                ' Both button background image specs pass 250, like the other image fields.
                b = New beldaVan.Core.Support.PropertyTextSpec("ButtonBackgroundImage", Properties("ButtonBackgroundImage").Title, GetType(String), Properties("ButtonBackgroundImage").Category, Properties("ButtonBackgroundImage").Description, "", 250)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("SelectButtonBackgroundImage", Properties("SelectButtonBackgroundImage").Title, GetType(String), Properties("SelectButtonBackgroundImage").Category, Properties("SelectButtonBackgroundImage").Description, "", 250)
                pbBag.Properties.Add(b)
                ' FollowYScroll is the second and last Boolean spec.
                b = New beldaVan.Core.Support.PropertySpec("FollowYScroll", Properties("FollowYScroll").Title, GetType(Boolean), Properties("FollowYScroll").Category, Properties("FollowYScroll").Description)
                pbBag.Properties.Add(b)
                ' GenPrefix passes 4, the same value as PanelHeight and PanelWidth.
                b = New beldaVan.Core.Support.PropertyTextSpec("GenPrefix", Properties("GenPrefix").Title, GetType(String), Properties("GenPrefix").Category, Properties("GenPrefix").Description, "", 4)
                pbBag.Properties.Add(b)
                ' SectionHeight is a plain Integer spec.
                b = New beldaVan.Core.Support.PropertySpec("SectionHeight", Properties("SectionHeight").Title, GetType(Integer), Properties("SectionHeight").Category, Properties("SectionHeight").Description)
                pbBag.Properties.Add(b)
                ' The BHover font group is the fourth and last with the same eight specs. The
                ' specs above separate it from the Hover group.
                b = New beldaVan.Core.Support.PropertySpec("BHoverFontAlign", Properties("BHoverFontAlign").Title, GetType(Integer), Properties("BHoverFontAlign").Category, Properties("BHoverFontAlign").Description)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("BHoverFontColor", Properties("BHoverFontColor").Title, GetType(String), Properties("BHoverFontColor").Category, Properties("BHoverFontColor").Description, "", 6)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("BHoverFontFamily", Properties("BHoverFontFamily").Title, GetType(String), Properties("BHoverFontFamily").Category, Properties("BHoverFontFamily").Description, "", 50)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("BHoverFontSize", Properties("BHoverFontSize").Title, GetType(String), Properties("BHoverFontSize").Category, Properties("BHoverFontSize").Description, "", 10)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("BHoverFontWeight", Properties("BHoverFontWeight").Title, GetType(String), Properties("BHoverFontWeight").Category, Properties("BHoverFontWeight").Description, "", 10)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertySpec("BHoverFontPadLeft", Properties("BHoverFontPadLeft").Title, GetType(Integer), Properties("BHoverFontPadLeft").Category, Properties("BHoverFontPadLeft").Description)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("BHoverFontStyle", Properties("BHoverFontStyle").Title, GetType(String), Properties("BHoverFontStyle").Category, Properties("BHoverFontStyle").Description, "", 50)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertySpec("BHoverFontPadRight", Properties("BHoverFontPadRight").Title, GetType(Integer), Properties("BHoverFontPadRight").Category, Properties("BHoverFontPadRight").Description)
                pbBag.Properties.Add(b)
                ' IsEdit is declared Integer rather than Boolean, unlike AutoSizeToFrame and
                ' FollowYScroll.
                b = New beldaVan.Core.Support.PropertySpec("IsEdit", Properties("IsEdit").Title, GetType(Integer), Properties("IsEdit").Category, Properties("IsEdit").Description)
                pbBag.Properties.Add(b)
                ' BorderColor passes 6 like every other color field, even though BorderSize was
                ' added much earlier.
                b = New beldaVan.Core.Support.PropertyTextSpec("BorderColor", Properties("BorderColor").Title, GetType(String), Properties("BorderColor").Category, Properties("BorderColor").Description, "", 6)
                pbBag.Properties.Add(b)
                ' CssClass and the four default CSS fields for tabs and items, off and on, all
                ' pass 50.
                b = New beldaVan.Core.Support.PropertyTextSpec("CssClass", Properties("CssClass").Title, GetType(String), Properties("CssClass").Category, Properties("CssClass").Description, "", 50)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("DefaultTabCssOff", Properties("DefaultTabCssOff").Title, GetType(String), Properties("DefaultTabCssOff").Category, Properties("DefaultTabCssOff").Description, "", 50)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("DefaultTabCssOn", Properties("DefaultTabCssOn").Title, GetType(String), Properties("DefaultTabCssOn").Category, Properties("DefaultTabCssOn").Description, "", 50)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("DefaultItemCssOff", Properties("DefaultItemCssOff").Title, GetType(String), Properties("DefaultItemCssOff").Category, Properties("DefaultItemCssOff").Description, "", 50)
                pbBag.Properties.Add(b)
                b = New beldaVan.Core.Support.PropertyTextSpec("DefaultItemCssOn", Properties("DefaultItemCssOn").Title, GetType(String), Properties("DefaultItemCssOn").Category, Properties("DefaultItemCssOn").Description, "", 50)
                pbBag.Properties.Add(b)
                ' IconPosition and ScrollMode are plain Integer specs.
                b = New beldaVan.Core.Support.PropertySpec("IconPosition", Properties("IconPosition").Title, GetType(Integer), Properties("IconPosition").Category, Properties("IconPosition").Description)
                pbBag.Properties.Add(b)
                ' ScrollMode is the last spec, so a field added after it goes to the end of the
                ' collection.
                b = New beldaVan.Core.Support.PropertySpec("ScrollMode", Properties("ScrollMode").Title, GetType(Integer), Properties("ScrollMode").Category, Properties("ScrollMode").Description)
                pbBag.Properties.Add(b)
            Catch c As Exception
                ' ThrowErrors is read when the failure happens. It chooses between passing the
                ' exception to RaiseError and publishing it through the Exception Management
                ' Application Block's ExceptionManager.
                If ThrowErrors Then
                    ' RaiseError receives this object as the source together with the caught
                    ' exception. If it returns instead of throwing, execution continues to the
                    ' reset below.
                    RaiseError(Me, c)
                Else
                    ' Publish hands the exception to the application block, and the exception is
                    ' not rethrown here. In this branch the caller gets a Nothing result rather
                    ' than an exception.
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(c)
                End If
                ' The partly filled bag is dropped. Because pbBag is ByRef, the caller's variable
                ' is cleared too, so callers should check for Nothing rather than assume they got
                ' a usable bag.
                pbBag = Nothing
            End Try
            ' Returns the reference left in pbBag: the full bag on success, or Nothing after a
            ' handled failure.
            Return pbBag
        End Function

    End Class
End Namespace
