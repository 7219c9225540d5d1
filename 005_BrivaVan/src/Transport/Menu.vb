' Defines a menu item record that describes its editable fields and can be converted to other
' types through IConvertible. LoadProperties fills the inherited Properties collection with one
' PropertyDefinition per field name. The IConvertible members read two private fields: the integer
' ID backs every numeric, boolean, character, string and ToType conversion, and the timestamp
' backs ToDateTime alone. Every conversion method ignores the provider argument.
Imports System.Xml.Serialization
Imports System.Web

Imports beldaVan.Core.Util
Imports beldaVan.Core.Support
Imports beldaVan.Transport
Imports beldaVan.Core.DataAdapterFactory
Imports ASPnetMenuUtil
Imports Infragistics.WebUI.UltraWebNavigator
Imports System.Web.UI.WebControls
Imports System.Collections.Generic
Imports System.CodeDom
Imports beldaVan.Core.Util.CustomConvert

#Region " Class Menu "

Namespace Transport
    Partial Public Class MenuItem
        Inherits beldaVan.Transport.Base
        Implements IConvertible

#Region "Private Variables"

        ''' <summary>
        ''' Source value for every conversion except ToDateTime and GetTypeCode. As an Integer it is
        ''' 0 until assigned, so a default instance converts to False, 0 or "0".
        ''' </summary>
        Private _IDMenuItem As Integer
        ''' <summary>
        ''' Returned unchanged by ToDateTime. Until assigned it holds DateTime.MinValue, the default
        ''' for a Date field.
        ''' </summary>
        Private _LastUpdated As DateTime

#End Region

        'This is used to initialize the properties and fields collections.
        Protected Overrides Sub LoadProperties()
            ' Each key passed to Properties.Add is the same string given as the first
            ' PropertyDefinition argument. The entries built with four arguments also carry a
            ' readable caption, a sentence of help text and a grouping string such as "General
            ' Information". The single-argument entries carry only the key.
            Properties.Add("IDMenuItem", New PropertyDefinition("IDMenuItem"))
            ' The four-argument entries share a small set of grouping strings: "General
            ' Information", "Detailed Information", "Link Information", "Administration" and
            ' "Miscellaneous".
            Properties.Add("iName", New PropertyDefinition("iName", "Internal Name", "The internal name of the list", "Detailed Information"))
            Properties.Add("Title", New PropertyDefinition("Title", "Title", "The title of the item", "General Information"))
            Properties.Add("StartItemID", New PropertyDefinition("StartItemID", "Start Node", "The ID of the first node", "Detailed Information"))
            Properties.Add("ParentItemID", New PropertyDefinition("ParentItemID"))
            Properties.Add("Sort", New PropertyDefinition("Sort", "Sort Order", "The placement compared to other items in this folder", "General Information"))
            Properties.Add("AppendVars", New PropertyDefinition("AppendVars", "Append Variables", "The variables to append to the link", "Link Information"))
            Properties.Add("tabType", New PropertyDefinition("tabType"))
            Properties.Add("tabItemID", New PropertyDefinition("tabItemID"))
            Properties.Add("Selected", New PropertyDefinition("Selected"))
            Properties.Add("Internal", New PropertyDefinition("Internal", "Internal", "Whether the link is an internal or external reference", "Link Information"))
            Properties.Add("TabID", New PropertyDefinition("TabID", "Tab ID", "The tab to have focus on links", "Link Information"))
            Properties.Add("ElementsID", New PropertyDefinition("ElementsID"))
            Properties.Add("PortalID", New PropertyDefinition("PortalID", "Portal", "The portal the item applies too", "Detailed Information"))
            Properties.Add("EnableCounts", New PropertyDefinition("EnableCounts"))
            Properties.Add("spCountType", New PropertyDefinition("spCountType"))
            Properties.Add("AuthorizedRoles", New PropertyDefinition("AuthorizedRoles", "Authorized Roles", "The roles permitted to view the product item", "Administration"))
            Properties.Add("Release", New PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
            Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
            ' Every key from here to the end of the method uses the single-argument form, so none
            ' of them gets a caption, help text or grouping string.
            Properties.Add("RequireLogin", New PropertyDefinition("RequireLogin"))
            Properties.Add("ShowTitle", New PropertyDefinition("ShowTitle"))
            Properties.Add("ShowImage", New PropertyDefinition("ShowImage"))
            Properties.Add("gChildSelectedCss", New PropertyDefinition("gChildSelectedCss"))
            Properties.Add("gExpandDirection", New PropertyDefinition("gExpandDirection"))
            Properties.Add("gExpandEffect", New PropertyDefinition("gExpandEffect"))
            Properties.Add("gExpandOffsetX", New PropertyDefinition("gExpandOffsetX"))
            Properties.Add("gExpandOffsetY", New PropertyDefinition("gExpandOffsetY"))
            Properties.Add("gOrientation", New PropertyDefinition("gOrientation"))
            Properties.Add("iChildExpandedCss", New PropertyDefinition("iChildExpandedCss"))
            Properties.Add("iChildExpandedImage", New PropertyDefinition("iChildExpandedImage"))
            Properties.Add("iChildExpandedLIcon", New PropertyDefinition("iChildExpandedLIcon"))
            Properties.Add("iChildExpandedRIcon", New PropertyDefinition("iChildExpandedRIcon"))
            Properties.Add("iChildSelectedCss", New PropertyDefinition("iChildSelectedCss"))
            Properties.Add("iChildSelectedCssDown", New PropertyDefinition("iChildSelectedCssDown"))
            Properties.Add("iChildSelectedCssOver", New PropertyDefinition("iChildSelectedCssOver"))
            Properties.Add("iChildSelectedImage", New PropertyDefinition("iChildSelectedImage"))
            Properties.Add("iChildSelectedImageDown", New PropertyDefinition("iChildSelectedImageDown"))
            Properties.Add("iChildSelectedImageOver", New PropertyDefinition("iChildSelectedImageOver"))
            Properties.Add("iChildRSelectedIcon", New PropertyDefinition("iChildRSelectedIcon"))
            Properties.Add("iChildRSelectedIconDown", New PropertyDefinition("iChildRSelectedIconDown"))
            Properties.Add("iChildRSelectedIconOver", New PropertyDefinition("iChildRSelectedIconOver"))
            Properties.Add("iChildLSelectedIcon", New PropertyDefinition("iChildLSelectedIcon"))
            Properties.Add("iChildLSelectedIconDown", New PropertyDefinition("iChildLSelectedIconDown"))
            Properties.Add("iChildLSelectedIconOver", New PropertyDefinition("iChildLSelectedIconOver"))
            Properties.Add("gCss", New PropertyDefinition("gCss"))
            Properties.Add("gHeight", New PropertyDefinition("gHeight"))
            Properties.Add("GroupID", New PropertyDefinition("GroupID"))
            Properties.Add("gItemSpacing", New PropertyDefinition("gItemSpacing"))
            Properties.Add("gSelectedCss", New PropertyDefinition("gSelectedCss"))
            Properties.Add("gWidth", New PropertyDefinition("gWidth"))
            Properties.Add("iAlt", New PropertyDefinition("iAlt"))
            Properties.Add("iCausesValidation", New PropertyDefinition("iCausesValidation"))
            Properties.Add("iClientSideOnClick", New PropertyDefinition("iClientSideOnClick"))
            Properties.Add("iCss", New PropertyDefinition("iCss"))
            Properties.Add("iCssDown", New PropertyDefinition("iCssDown"))
            Properties.Add("iCssOver", New PropertyDefinition("iCssOver"))
            Properties.Add("iHeight", New PropertyDefinition("iHeight"))
            Properties.Add("iID", New PropertyDefinition("iID"))
            Properties.Add("iImage", New PropertyDefinition("iImage"))
            Properties.Add("iImageDown", New PropertyDefinition("iImageDown"))
            Properties.Add("iImageOver", New PropertyDefinition("iImageOver"))
            Properties.Add("iIsDisabled", New PropertyDefinition("iIsDisabled"))
            Properties.Add("iItemType", New PropertyDefinition("iItemType"))
            Properties.Add("iShortCut", New PropertyDefinition("iShortCut"))
            Properties.Add("iLIcon", New PropertyDefinition("iLIcon"))
            Properties.Add("iLIconDown", New PropertyDefinition("iLIconDown"))
            Properties.Add("iLIconOver", New PropertyDefinition("iLIconOver"))
            Properties.Add("iLIconWidth", New PropertyDefinition("iLIconWidth"))
            Properties.Add("iLIconHeight", New PropertyDefinition("iLIconHeight"))
            Properties.Add("iRIcon", New PropertyDefinition("iRIcon"))
            Properties.Add("iRIconDown", New PropertyDefinition("iRIconDown"))
            Properties.Add("iRIconOver", New PropertyDefinition("iRIconOver"))
            Properties.Add("iRIconWidth", New PropertyDefinition("iRIconWidth"))
            Properties.Add("iRIconHeight", New PropertyDefinition("iRIconHeight"))
            Properties.Add("NoWrap", New PropertyDefinition("NoWrap"))
            Properties.Add("iSearchText", New PropertyDefinition("iSearchText"))
            Properties.Add("iSCss", New PropertyDefinition("iSCss"))
            Properties.Add("iSCssDown", New PropertyDefinition("iSCssDown"))
            Properties.Add("iSCssOver", New PropertyDefinition("iSCssOver"))
            Properties.Add("iSImage", New PropertyDefinition("iSImage"))
            Properties.Add("iSImageDown", New PropertyDefinition("iSImageDown"))
            Properties.Add("iSImageOver", New PropertyDefinition("iSImageOver"))
            Properties.Add("iSLIcon", New PropertyDefinition("iSLIcon"))
            Properties.Add("iSLIconDown", New PropertyDefinition("iSLIconDown"))
            Properties.Add("iSLIconOver", New PropertyDefinition("iSLIconOver"))
            Properties.Add("iSRIcon", New PropertyDefinition("iSRIcon"))
            Properties.Add("iSRIconDown", New PropertyDefinition("iSRIconDown"))
            Properties.Add("iSRIconOver", New PropertyDefinition("iSRIconOver"))
            Properties.Add("iTextAlign", New PropertyDefinition("iTextAlign"))
            Properties.Add("iURL", New PropertyDefinition("iURL"))
            Properties.Add("iURLTarget", New PropertyDefinition("iURLTarget"))
            Properties.Add("iWidth", New PropertyDefinition("iWidth"))
        End Sub

#Region "IConvertible implementation"

        ''' <summary>
        ''' Returning Object marks the instance as a non-primitive. Convert.ToInt32(Object) and the
        ''' similar Convert methods then call the matching IConvertible member below instead of
        ''' treating the instance as a built-in value.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean _
            Implements IConvertible.ToBoolean
            ' Only positive IDs give True. For example, ID 7 gives True, while 0 (the unassigned
            ' default) and -1 both give False.
            If _IDMenuItem > 0 Then Return True Else Return False
        End Function

        ''' <summary>
        ''' Each narrowing conversion below relies on Convert, which throws OverflowException when
        ''' the ID falls outside the target range instead of truncating it.
        ''' </summary>
        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements IConvertible.ToByte
            ' Valid only for IDs from 0 to 255. For example, ID 300 or -1 throws
            ' OverflowException.
            Return Convert.ToByte(_IDMenuItem)
        End Function

        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements IConvertible.ToChar
            ' Yields the UTF-16 character whose code equals the ID, so 65 gives "A". IDs below 0
            ' or above 65535 throw OverflowException.
            Return Convert.ToChar(_IDMenuItem)
        End Function

        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date _
            Implements IConvertible.ToDateTime
            ' This is the only conversion not derived from the ID, so it reports the stored
            ' timestamp whatever the ID is.
            Return _LastUpdated
        End Function

        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal _
            Implements IConvertible.ToDecimal
            ' Every Int32 fits a Decimal exactly, so this conversion cannot overflow.
            Return Convert.ToDecimal(_IDMenuItem)
        End Function

        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double _
            Implements IConvertible.ToDouble
            ' A Double represents every Int32 exactly, so the result always equals the ID.
            Return Convert.ToDouble(_IDMenuItem)
        End Function

        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short _
            Implements IConvertible.ToInt16
            ' Succeeds only from -32768 to 32767. For example, ID 40000 throws OverflowException.
            Return Convert.ToInt16(_IDMenuItem)
        End Function

        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer _
            Implements IConvertible.ToInt32
            ' Returned directly with no conversion, because the field is already an Int32.
            Return _IDMenuItem
        End Function

        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long _
            Implements IConvertible.ToInt64
            ' Widening to Long never overflows and keeps the exact value.
            Return Convert.ToInt64(_IDMenuItem)
        End Function

        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte _
            Implements IConvertible.ToSByte
            ' Succeeds only from -128 to 127. For example, ID 200 throws OverflowException.
            Return Convert.ToSByte(_IDMenuItem)
        End Function

        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single _
            Implements IConvertible.ToSingle
            ' A Single has a 24-bit significand, so IDs up to 16,777,216 convert exactly, but
            ' larger IDs can round. For example, 16,777,217 becomes 16,777,216.
            Return Convert.ToSingle(_IDMenuItem)
        End Function

        ''' <summary>
        ''' Declared with Overloads so that the parameterless ToString inherited from the base class
        ''' stays as it is. Only this provider-taking form returns the ID as text, for example 42
        ''' gives "42".
        ''' </summary>
        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String _
            Implements IConvertible.ToString
            Return Convert.ToString(_IDMenuItem)
        End Function

        Public Function ToType(ByVal conversionType As System.Type, _
                               ByVal provider As System.IFormatProvider) As Object _
            Implements IConvertible.ToType
            ' Boxes the ID and lets Convert.ChangeType convert the Int32, so requesting Date here
            ' throws InvalidCastException instead of returning the timestamp that ToDateTime
            ' gives. A Nothing type throws ArgumentNullException, and a target outside the
            ' built-in convertible types throws InvalidCastException.
            Return Convert.ChangeType(_IDMenuItem, conversionType)
        End Function

        ''' <summary>
        ''' Succeeds only from 0 to 65535. Negative IDs and larger values throw OverflowException.
        ''' </summary>
        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UInt16 _
            Implements IConvertible.ToUInt16
            Return Convert.ToUInt16(_IDMenuItem)
        End Function

        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInt32 _
            Implements IConvertible.ToUInt32
            ' Any non-negative Int32 fits, but a negative ID such as -1 throws OverflowException.
            Return Convert.ToUInt32(_IDMenuItem)
        End Function

        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As UInt64 _
            Implements IConvertible.ToUInt64
            ' As with UInt32, only a negative ID fails, throwing OverflowException. Every
            ' non-negative ID converts exactly.
            Return Convert.ToUInt64(_IDMenuItem)
        End Function

#End Region

    End Class
End Namespace

#End Region
