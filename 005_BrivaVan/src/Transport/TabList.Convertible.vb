' Gives TabList a full set of IConvertible conversions and the list of named property definitions
' its base type works with. Every conversion takes its value from the single integer in
' _IDTabList. So converting a TabList to a number, string, boolean or other type really converts
' its ID, and the format provider argument is ignored throughout. LoadProperties overrides a
' member of beldaVan.Transport.Base and registers eighty-five PropertyDefinition entries in
' Properties, each keyed by the same name it is constructed with.
Imports beldaVan.Core.Support
Imports System.Web

Namespace Transport
Partial Public Class TabList
    Inherits beldaVan.Transport.Base
    Implements System.IConvertible

#Region " IConvertible "
#Region " GetTypeCode "
    ''' <summary>
    ''' Reports Object rather than Int32, even though every conversion below works from the integer
    ''' ID. Code that switches on the type code therefore treats a TabList as an object and goes
    ''' through these methods instead of reading it as a plain number.
    ''' </summary>
    Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
        Return TypeCode.Object
    End Function
#End Region

#Region " ToBoolean "
    ''' <summary>
    ''' A positive ID counts as true, while zero or any negative ID gives false; ID 0 converts to
    ''' False and ID 7 to True.
    ''' </summary>
    Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
        If Me._IDTabList > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region " ToByte "
    ''' <summary>
    ''' This is a checked narrowing: IDs 0 through 255 convert, and anything else, such as 256 or
    ''' -1, raises OverflowException.
    ''' </summary>
    Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
        Return Convert.ToByte(Me._IDTabList)
    End Function
#End Region

#Region " ToChar "
    ''' <summary>
    ''' Treats the ID as a UTF-16 code unit, so ID 65 becomes 'A'; a negative ID or one above 65535
    ''' raises OverflowException.
    ''' </summary>
    Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
        Return Convert.ToChar(Me._IDTabList)
    End Function
#End Region

#Region " ToDateTime "
    ''' <summary>
    ''' Convert.ToDateTime offers no conversion from an integer, so this call raises
    ''' InvalidCastException for every ID value rather than producing a date.
    ''' </summary>
    Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime
        Return Convert.ToDateTime(Me._IDTabList)
    End Function
#End Region

#Region " ToDecimal "
    ''' <summary>
    ''' Widening from the integer ID, so no value can overflow or lose precision here.
    ''' </summary>
    Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
        Return Convert.ToDecimal(Me._IDTabList)
    End Function
#End Region

#Region " ToDouble "
    ''' <summary>
    ''' Double holds every Int32 exactly, so 2,147,483,647 converts without rounding, unlike
    ''' ToSingle below.
    ''' </summary>
    Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
        Return Convert.ToDouble(Me._IDTabList)
    End Function
#End Region

#Region " ToInt16 "
    ''' <summary>
    ''' Raises OverflowException for IDs outside -32,768 to 32,767; ID 40,000, for example, fails.
    ''' </summary>
    Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
        Return Convert.ToInt16(Me._IDTabList)
    End Function
#End Region

#Region " ToInt32 "
    ''' <summary>
    ''' Returns the stored ID with no Convert call, so this is the one conversion that passes the
    ''' value through unchanged; every other numeric method routes through Convert.
    ''' </summary>
    Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
        Return Me._IDTabList
    End Function
#End Region

#Region " ToInt64 "
    ''' <summary>
    ''' Widening to Long, so every ID converts exactly and none can overflow.
    ''' </summary>
    Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
        Return Convert.ToInt64(Me._IDTabList)
    End Function
#End Region

#Region " ToSByte "
    ''' <summary>
    ''' This is the narrowest signed target: only IDs from -128 to 127 succeed, and ID 200 raises
    ''' OverflowException.
    ''' </summary>
    Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
        Return Convert.ToSByte(Me._IDTabList)
    End Function
#End Region

#Region " ToSingle "
    ''' <summary>
    ''' Single keeps 24 bits of mantissa, so IDs above 16,777,216 may round, with 16,777,217
    ''' becoming 16,777,216. No exception is raised for any ID.
    ''' </summary>
    Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
        Return Convert.ToSingle(Me._IDTabList)
    End Function
#End Region

#Region " ToString "
    ''' <summary>
    ''' Marked Overloads because it sits beside the parameterless Object.ToString, which this file
    ''' does not override. The provider is ignored and Convert.ToString formats the ID with the
    ''' current culture, so ID 42 yields "42".
    ''' </summary>
    Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
        Return Convert.ToString(Me._IDTabList)
    End Function
#End Region

#Region " ToType "
    ''' <summary>
    ''' Boxes the ID and hands it to Convert.ChangeType without the provider, so Int32 conversion
    ''' rules apply. Asking for Int32 returns the ID, asking for String returns its digits, and a
    ''' target type the integer cannot reach raises InvalidCastException; a Nothing conversionType
    ''' raises ArgumentNullException.
    ''' </summary>
    Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
        Return Convert.ChangeType(Me._IDTabList, conversionType)
    End Function
#End Region

#Region " ToUInt16 "
    ''' <summary>
    ''' Unsigned targets reject any negative ID with OverflowException, and this one also rejects
    ''' IDs above 65,535.
    ''' </summary>
    Function ToUInt16(ByVal provider As System.IFormatProvider) As UInt16 Implements System.IConvertible.ToUInt16
        Return Convert.ToUInt16(Me._IDTabList)
    End Function
#End Region

#Region " ToUInt32 "
    ''' <summary>
    ''' Every non-negative ID fits, so only negative IDs such as -1 raise OverflowException.
    ''' </summary>
    Function ToUInt32(ByVal provider As System.IFormatProvider) As UInt32 Implements System.IConvertible.ToUInt32
        Return Convert.ToUInt32(Me._IDTabList)
    End Function
#End Region

#Region " ToUInt64 "
    ''' <summary>
    ''' Follows the same rule as ToUInt32: non-negative IDs convert exactly and negative ones raise
    ''' OverflowException.
    ''' </summary>
    Function ToUInt64(ByVal provider As System.IFormatProvider) As UInt64 Implements System.IConvertible.ToUInt64
        Return Convert.ToUInt64(Me._IDTabList)
    End Function
#End Region
#End Region

#Region "#"
#Region " DATABASE DRIVEN "
#Region " PROPERTIES "
#Region " DECLARATIONS "
#End Region
#End Region

#Region " LOAD PROPERTIES "
    ''' <summary>
    ''' Registers each property by name in the inherited Properties collection, using one string
    ''' both as the key and as the PropertyDefinition name. Nothing beyond that name is set on any
    ''' definition. When adding or renaming an entry, keep the key and the constructor argument
    ''' identical, as every existing line does.
    ''' </summary>
    Protected Overrides Sub LoadProperties()
        ' IDTabList is registered first. The remaining entries follow in a fixed sequence that
        ' covers colors, images, sizes, font settings and CSS class names.
        Properties.Add("IDTabList", New PropertyDefinition("IDTabList"))
        Properties.Add("CreatedByUsersID", New PropertyDefinition("CreatedByUsersID"))
        Properties.Add("CreatedDate", New PropertyDefinition("CreatedDate"))
        Properties.Add("Title", New PropertyDefinition("Title"))
        Properties.Add("PortalID", New PropertyDefinition("PortalID"))
        Properties.Add("BackgroundColor", New PropertyDefinition("BackgroundColor"))
        Properties.Add("BackgroundImage", New PropertyDefinition("BackgroundImage"))
        Properties.Add("ButtonColor", New PropertyDefinition("ButtonColor"))
        Properties.Add("ButtonInnerHighlightColor", New PropertyDefinition("ButtonInnerHighlightColor"))
        Properties.Add("ButtonInnerShadowColor", New PropertyDefinition("ButtonInnerShadowColor"))
        Properties.Add("ButtonOuterHighlightColor", New PropertyDefinition("ButtonOuterHighlightColor"))
        Properties.Add("ButtonOuterShadowColor", New PropertyDefinition("ButtonOuterShadowColor"))
        Properties.Add("ClearPixelImage", New PropertyDefinition("ClearPixelImage"))
        Properties.Add("IconHeight", New PropertyDefinition("IconHeight"))
        Properties.Add("IconWidth", New PropertyDefinition("IconWidth"))
        Properties.Add("ItemSpacing", New PropertyDefinition("ItemSpacing"))
        Properties.Add("LoadingText", New PropertyDefinition("LoadingText"))
        Properties.Add("InnerHighlightColor", New PropertyDefinition("InnerHighlightColor"))
        Properties.Add("InnerShadowColor", New PropertyDefinition("InnerShadowColor"))
        Properties.Add("OuterHighlightColor", New PropertyDefinition("OuterHighlightColor"))
        Properties.Add("OuterShadowColor", New PropertyDefinition("OuterShadowColor"))
        Properties.Add("ScrollDownActiveImage", New PropertyDefinition("ScrollDownActiveImage"))
        Properties.Add("ScrollDownDisabledImage", New PropertyDefinition("ScrollDownDisabledImage"))
        Properties.Add("ScrollDownEnabledImage", New PropertyDefinition("ScrollDownEnabledImage"))
        Properties.Add("ScrollUpActiveImage", New PropertyDefinition("ScrollUpActiveImage"))
        Properties.Add("ScrollUpDisabledImage", New PropertyDefinition("ScrollUpDisabledImage"))
        Properties.Add("ScrollUpEnabledImage", New PropertyDefinition("ScrollUpEnabledImage"))
        Properties.Add("AutoSizeToFrame", New PropertyDefinition("AutoSizeToFrame"))
        Properties.Add("BorderSize", New PropertyDefinition("BorderSize"))
        Properties.Add("ButtonBorderSize", New PropertyDefinition("ButtonBorderSize"))
        Properties.Add("ButtonHeight", New PropertyDefinition("ButtonHeight"))
        Properties.Add("PanelHeight", New PropertyDefinition("PanelHeight"))
        Properties.Add("PanelTop", New PropertyDefinition("PanelTop"))
        Properties.Add("PanelWidth", New PropertyDefinition("PanelWidth"))
        ' The Button, Item, Hover and BHover font groups each register the same eight suffixes in
        ' the same order: Align, Color, Family, Size, Weight, PadLeft, Style and PadRight. A new
        ' font setting added to one group would need matching lines in the other three to keep
        ' them parallel.
        Properties.Add("ButtonFontAlign", New PropertyDefinition("ButtonFontAlign"))
        Properties.Add("ButtonFontColor", New PropertyDefinition("ButtonFontColor"))
        Properties.Add("ButtonFontFamily", New PropertyDefinition("ButtonFontFamily"))
        Properties.Add("ButtonFontSize", New PropertyDefinition("ButtonFontSize"))
        Properties.Add("ButtonFontWeight", New PropertyDefinition("ButtonFontWeight"))
        Properties.Add("ButtonFontPadLeft", New PropertyDefinition("ButtonFontPadLeft"))
        Properties.Add("ButtonFontStyle", New PropertyDefinition("ButtonFontStyle"))
        Properties.Add("ButtonFontPadRight", New PropertyDefinition("ButtonFontPadRight"))
        Properties.Add("ItemFontAlign", New PropertyDefinition("ItemFontAlign"))
        Properties.Add("ItemFontColor", New PropertyDefinition("ItemFontColor"))
        Properties.Add("ItemFontFamily", New PropertyDefinition("ItemFontFamily"))
        Properties.Add("ItemFontSize", New PropertyDefinition("ItemFontSize"))
        Properties.Add("ItemFontWeight", New PropertyDefinition("ItemFontWeight"))
        Properties.Add("ItemFontPadLeft", New PropertyDefinition("ItemFontPadLeft"))
        Properties.Add("ItemFontStyle", New PropertyDefinition("ItemFontStyle"))
        Properties.Add("ItemFontPadRight", New PropertyDefinition("ItemFontPadRight"))
        Properties.Add("HoverFontAlign", New PropertyDefinition("HoverFontAlign"))
        Properties.Add("HoverFontColor", New PropertyDefinition("HoverFontColor"))
        Properties.Add("HoverFontFamily", New PropertyDefinition("HoverFontFamily"))
        Properties.Add("HoverFontSize", New PropertyDefinition("HoverFontSize"))
        Properties.Add("HoverFontWeight", New PropertyDefinition("HoverFontWeight"))
        Properties.Add("HoverFontPadLeft", New PropertyDefinition("HoverFontPadLeft"))
        Properties.Add("HoverFontStyle", New PropertyDefinition("HoverFontStyle"))
        Properties.Add("HoverFontPadRight", New PropertyDefinition("HoverFontPadRight"))
        Properties.Add("ZIndex", New PropertyDefinition("ZIndex"))
        Properties.Add("DividerHeight", New PropertyDefinition("DividerHeight"))
        Properties.Add("DividerColor", New PropertyDefinition("DividerColor"))
        Properties.Add("Effect", New PropertyDefinition("Effect"))
        Properties.Add("ExpandMode", New PropertyDefinition("ExpandMode"))
        Properties.Add("ButtonBackgroundImage", New PropertyDefinition("ButtonBackgroundImage"))
        Properties.Add("SelectButtonBackgroundImage", New PropertyDefinition("SelectButtonBackgroundImage"))
        Properties.Add("FollowYScroll", New PropertyDefinition("FollowYScroll"))
        Properties.Add("GenPrefix", New PropertyDefinition("GenPrefix"))
        Properties.Add("SectionHeight", New PropertyDefinition("SectionHeight"))
        Properties.Add("BHoverFontAlign", New PropertyDefinition("BHoverFontAlign"))
        Properties.Add("BHoverFontColor", New PropertyDefinition("BHoverFontColor"))
        Properties.Add("BHoverFontFamily", New PropertyDefinition("BHoverFontFamily"))
        Properties.Add("BHoverFontSize", New PropertyDefinition("BHoverFontSize"))
        Properties.Add("BHoverFontWeight", New PropertyDefinition("BHoverFontWeight"))
        Properties.Add("BHoverFontPadLeft", New PropertyDefinition("BHoverFontPadLeft"))
        Properties.Add("BHoverFontStyle", New PropertyDefinition("BHoverFontStyle"))
        Properties.Add("BHoverFontPadRight", New PropertyDefinition("BHoverFontPadRight"))
        ' IsEdit and the four Default Css entries are registered exactly like the styling values
        ' above; nothing in this method treats them differently.
        Properties.Add("IsEdit", New PropertyDefinition("IsEdit"))
        Properties.Add("BorderColor", New PropertyDefinition("BorderColor"))
        Properties.Add("CssClass", New PropertyDefinition("CssClass"))
        Properties.Add("DefaultTabCssOff", New PropertyDefinition("DefaultTabCssOff"))
        Properties.Add("DefaultTabCssOn", New PropertyDefinition("DefaultTabCssOn"))
        Properties.Add("DefaultItemCssOff", New PropertyDefinition("DefaultItemCssOff"))
        Properties.Add("DefaultItemCssOn", New PropertyDefinition("DefaultItemCssOn"))
        Properties.Add("IconPosition", New PropertyDefinition("IconPosition"))
        ' ScrollMode is the last of the eighty-five registrations, and the method ends without any
        ' further setup.
        Properties.Add("ScrollMode", New PropertyDefinition("ScrollMode"))
    End Sub
#End Region
#End Region
#End Region
End Class
End Namespace
