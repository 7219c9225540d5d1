' Makes a record convertible to primitive .NET types and describable as a property bag for a
' property grid or preview. Most IConvertible members convert the integer _IDToolSubItem field to
' the requested type, ToDateTime returns _LastUpdated instead, and ToBoolean tests whether the ID
' is positive. LoadProperties fills the inherited Properties collection with one
' PropertyDefinition per key, and CreatePreviewBag reads those definitions back by the same keys
' to build one spec per property. LoadProperties must therefore have run before CreatePreviewBag,
' and both methods must keep the same key spellings. CreatePreviewBag hands its bag back twice,
' through the ByRef argument and as the return value, and on any failure both are Nothing.
Namespace Transport
#Region "ToolSubItem"
Partial Public Class ToolSubItem
    Inherits beldaVan.Transport.Base
    Implements IConvertible

#Region "IConvertible"
    ''' <summary>
    ''' Reports TypeCode.Object, so callers that switch on the type code treat this instance as a
    ''' general object rather than as one of the primitive types, even though the members below
    ''' convert through the integer ID.
    ''' </summary>
    Public Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
        Return TypeCode.Object
    End Function
    ''' <summary>
    ''' The provider is ignored, and the result depends only on the ID: 5 gives True, while 0 or any
    ''' negative ID gives False.
    ''' </summary>
    Public Function ToBoolean(ByVal provider As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
        'Return by some means to represent TRUE/FALSE based on instance
        If Me._IDToolSubItem > 0 Then Return True Else Return False
    End Function
    ''' <summary>
    ''' Narrows the Integer ID with VB's checked conversion, so under default overflow checking IDs
    ''' 0 to 255 convert and an ID of 300 or -1 raises OverflowException; the provider is not used.
    ''' </summary>
    Public Function ToByte(ByVal provider As IFormatProvider) As Byte Implements IConvertible.ToByte
        Return CType(Me._IDToolSubItem, Byte)
    End Function
    ''' <summary>
    ''' Treats the ID as a UTF-16 code unit, so 65 becomes the character with code 65, and
    ''' Convert.ToChar raises OverflowException for a negative ID or one above 65535.
    ''' </summary>
    Public Function ToChar(ByVal provider As IFormatProvider) As Char Implements IConvertible.ToChar
        Return System.Convert.ToChar(Me._IDToolSubItem)
    End Function
    ''' <summary>
    ''' Unlike the other conversions this one does not use the ID: it returns the stored
    ''' last-updated timestamp unchanged and ignores the provider.
    ''' </summary>
    Public Function ToDateTime(ByVal provider As IFormatProvider) As Date Implements IConvertible.ToDateTime
        Return Me._LastUpdated
    End Function
    ''' <summary>
    ''' Widening from Integer, so every possible ID converts exactly and this call cannot overflow.
    ''' </summary>
    Public Function ToDecimal(ByVal provider As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
        Return CType(Me._IDToolSubItem, Decimal)
    End Function
    ''' <summary>
    ''' Every Integer value fits exactly in a Double, so the ID round-trips without loss; for
    ''' example 123456 becomes 123456.0.
    ''' </summary>
    Public Function ToDouble(ByVal provider As IFormatProvider) As Double Implements IConvertible.ToDouble
        Return CType(Me._IDToolSubItem, Double)
    End Function
    ''' <summary>
    ''' Checked narrowing: IDs from -32768 to 32767 convert, and 40000 raises OverflowException
    ''' under default overflow checking.
    ''' </summary>
    Public Function ToInt16(ByVal provider As IFormatProvider) As Short Implements IConvertible.ToInt16
        Return CType(Me._IDToolSubItem, Short)
    End Function
    ''' <summary>
    ''' The ID already has this type, so it is returned as stored, and no range check or rounding
    ''' applies.
    ''' </summary>
    Public Function ToInt32(ByVal provider As IFormatProvider) As Integer Implements IConvertible.ToInt32
        Return Me._IDToolSubItem
    End Function
    ''' <summary>
    ''' Widening from Integer, so any ID converts exactly and this conversion never overflows.
    ''' </summary>
    Public Function ToInt64(ByVal provider As IFormatProvider) As Long Implements IConvertible.ToInt64
        Return CType(Me._IDToolSubItem, Long)
    End Function
    ''' <summary>
    ''' Signed byte range is -128 to 127, so an ID of 128 or above overflows under default checking,
    ''' as does one below -128.
    ''' </summary>
    Public Function ToSByte(ByVal provider As IFormatProvider) As System.SByte Implements IConvertible.ToSByte
        Return CType(Me._IDToolSubItem, SByte)
    End Function
    ''' <summary>
    ''' Single holds integers exactly only up to 16,777,216 in magnitude, so larger IDs may come
    ''' back rounded to the nearest representable value rather than failing.
    ''' </summary>
    Public Function ToSingle(ByVal provider As IFormatProvider) As Single Implements IConvertible.ToSingle
        Return CType(Me._IDToolSubItem, Single)
    End Function
    ''' <summary>
    ''' Produces the decimal digits of the ID, so 42 becomes "42". The passed provider is not handed
    ''' to the conversion. This overload sits beside the inherited parameterless ToString, which
    ''' these lines leave unchanged.
    ''' </summary>
    Public Overloads Function ToString(ByVal provider As IFormatProvider) As String Implements IConvertible.ToString
        Return CType(Me._IDToolSubItem, String)
    End Function
    ''' <summary>
    ''' Passes the integer ID, not this object, to Convert.ChangeType, so the target type must be
    ''' one an Integer can convert to; otherwise ChangeType raises InvalidCastException.
    ''' Out-of-range targets raise OverflowException, for example Byte for an ID of 300. The
    ''' provider argument is not forwarded.
    ''' </summary>
    Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
        Return System.Convert.ChangeType(Me._IDToolSubItem, conversionType)
    End Function
    ''' <summary>
    ''' Unsigned 16-bit range is 0 to 65535, so negative IDs and IDs above 65535 overflow under
    ''' default checking.
    ''' </summary>
    Public Function ToUInt16(ByVal provider As IFormatProvider) As UShort Implements IConvertible.ToUInt16
        Return CType(Me._IDToolSubItem, UInt16)
    End Function
    ''' <summary>
    ''' Any non-negative Integer fits, so only a negative ID fails here, raising OverflowException
    ''' under default overflow checking.
    ''' </summary>
    Public Function ToUInt32(ByVal provider As IFormatProvider) As UInteger Implements IConvertible.ToUInt32
        Return CType(Me._IDToolSubItem, UInteger)
    End Function
    ''' <summary>
    ''' As with the 32-bit unsigned case, every non-negative ID converts and a negative ID
    ''' overflows; the extra width adds no headroom for negative values.
    ''' </summary>
    Public Function ToUInt64(ByVal provider As IFormatProvider) As ULong Implements IConvertible.ToUInt64
        Return CType(Me._IDToolSubItem, ULong)
    End Function
#End Region

    ''' <summary>
    ''' Builds a property bag describing this record, one spec per property, and hands it back both
    ''' through pbBag and as the return value. Whatever pbBag pointed to before the call is replaced
    ''' rather than filled. IsReadOnly defaults to True and is applied to the whole bag at the end.
    ''' When DefaultProperty is Nothing the bag defaults to the ID property. DisplayProperty is
    ''' copied as given, including Nothing. Callers must check for Nothing, which signals that
    ''' building the bag failed.
    ''' </summary>
    Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Try
            ' A fresh bag is created on every call, so repeated calls never append duplicate specs
            ' to an earlier bag passed in by reference.
            pbBag = New beldaVan.Core.Support.PropertyBag
            Dim pSpec As beldaVan.Core.Support.PropertySpec
            ' Title, category and description for each spec come from the matching
            ' PropertyDefinition added in LoadProperties. The PropertySpec arguments run name,
            ' title, type, category, description, which differs from the PropertyDefinition order
            ' of name, title, description, category.
            pSpec = New beldaVan.Core.Support.PropertySpec("IDToolSubItem", Me.Properties.Item("IDToolSubItem").Title, GetType(Integer), Me.Properties.Item("IDToolSubItem").Category, Me.Properties.Item("IDToolSubItem").Description)
            ' Only the ID spec is marked read-only on its own, so it stays locked even when the
            ' caller passes IsReadOnly False. Every other spec depends on the bag-level flag set
            ' at the end.
            pSpec.IsReadOnly = True
            ' Set before any spec is added. A Nothing argument is stored as Nothing here, with no
            ' fallback like the one DefaultProperty gets.
            pbBag.DisplayProperty = DisplayProperty
            ' Only Nothing triggers the fallback. Any other string, including one that names no
            ' property in the bag, is passed through unchecked.
            If DefaultProperty Is Nothing = True Then
                pbBag.DefaultProperty = "IDToolSubItem"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            ' The ID spec is added after the bag-level settings, and the remaining specs follow in
            ' this method's Add order. Adding or removing a property here also needs a matching
            ' entry in LoadProperties.
            pbBag.Properties.Add(pSpec)
            ' Integer, Boolean and Date properties use the plain PropertySpec constructor with
            ' five arguments. String properties use the text or role variants, which take an extra
            ' trailing True.
            pSpec = New beldaVan.Core.Support.PropertySpec("ToolItemID", Me.Properties.Item("ToolItemID").Title, GetType(Integer), Me.Properties.Item("ToolItemID").Category, Me.Properties.Item("ToolItemID").Description)
            pbBag.Properties.Add(pSpec)
            ' String-valued properties are built as PropertyTextSpec with a trailing True
            ' argument. The pattern repeats for each string key below, with AuthorizedRoles as the
            ' single exception.
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iName", Me.Properties.Item("iName").Title, GetType(String), Me.Properties.Item("iName").Category, Me.Properties.Item("iName").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("Title", Me.Properties.Item("Title").Title, GetType(String), Me.Properties.Item("Title").Category, Me.Properties.Item("Title").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iAlt", Me.Properties.Item("iAlt").Title, GetType(String), Me.Properties.Item("iAlt").Category, Me.Properties.Item("iAlt").Description, True)
            pbBag.Properties.Add(pSpec)
            ' For example, LoadProperties defines Sort with title "Sort Order" and category
            ' "General Information", so this spec shows those values under that category.
            pSpec = New beldaVan.Core.Support.PropertySpec("Sort", Me.Properties.Item("Sort").Title, GetType(Integer), Me.Properties.Item("Sort").Category, Me.Properties.Item("Sort").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("AppendVars", Me.Properties.Item("AppendVars").Title, GetType(String), Me.Properties.Item("AppendVars").Category, Me.Properties.Item("AppendVars").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("tabType", Me.Properties.Item("tabType").Title, GetType(Integer), Me.Properties.Item("tabType").Category, Me.Properties.Item("tabType").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("tabItemID", Me.Properties.Item("tabItemID").Title, GetType(Integer), Me.Properties.Item("tabItemID").Category, Me.Properties.Item("tabItemID").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("Selected", Me.Properties.Item("Selected").Title, GetType(Integer), Me.Properties.Item("Selected").Category, Me.Properties.Item("Selected").Description)
            pbBag.Properties.Add(pSpec)
            ' Declared Boolean to match the Boolean properties further down. Several flag-like
            ' keys nearby, such as Selected, EnableCounts and RequireLogin, are declared Integer
            ' instead, so editors see them as numbers.
            pSpec = New beldaVan.Core.Support.PropertySpec("Internal", Me.Properties.Item("Internal").Title, GetType(Boolean), Me.Properties.Item("Internal").Category, Me.Properties.Item("Internal").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("TabID", Me.Properties.Item("TabID").Title, GetType(Integer), Me.Properties.Item("TabID").Category, Me.Properties.Item("TabID").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("ElementsID", Me.Properties.Item("ElementsID").Title, GetType(Integer), Me.Properties.Item("ElementsID").Category, Me.Properties.Item("ElementsID").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("PortalID", Me.Properties.Item("PortalID").Title, GetType(Integer), Me.Properties.Item("PortalID").Category, Me.Properties.Item("PortalID").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("EnableCounts", Me.Properties.Item("EnableCounts").Title, GetType(Integer), Me.Properties.Item("EnableCounts").Category, Me.Properties.Item("EnableCounts").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("spCountType", Me.Properties.Item("spCountType").Title, GetType(String), Me.Properties.Item("spCountType").Category, Me.Properties.Item("spCountType").Description, True)
            pbBag.Properties.Add(pSpec)
            ' AuthorizedRoles alone uses PropertyRoleSpec rather than PropertyTextSpec, while
            ' still being typed String and taking the same trailing True argument.
            pSpec = New beldaVan.Core.Support.PropertyRoleSpec("AuthorizedRoles", Me.Properties.Item("AuthorizedRoles").Title, GetType(String), Me.Properties.Item("AuthorizedRoles").Category, Me.Properties.Item("AuthorizedRoles").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("RequireLogin", Me.Properties.Item("RequireLogin").Title, GetType(Integer), Me.Properties.Item("RequireLogin").Category, Me.Properties.Item("RequireLogin").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("Release", Me.Properties.Item("Release").Title, GetType(Integer), Me.Properties.Item("Release").Category, Me.Properties.Item("Release").Description)
            pbBag.Properties.Add(pSpec)
            ' LastUpdated is the only Date-typed spec, matching the field that ToDateTime returns.
            pSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Me.Properties.Item("LastUpdated").Title, GetType(Date), Me.Properties.Item("LastUpdated").Category, Me.Properties.Item("LastUpdated").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iURL", Me.Properties.Item("iURL").Title, GetType(String), Me.Properties.Item("iURL").Category, Me.Properties.Item("iURL").Description, True)
            pbBag.Properties.Add(pSpec)
            ' ShowTitle and ShowImage are typed Boolean, unlike the Integer-typed Selected and
            ' RequireLogin specs above.
            pSpec = New beldaVan.Core.Support.PropertySpec("ShowTitle", Me.Properties.Item("ShowTitle").Title, GetType(Boolean), Me.Properties.Item("ShowTitle").Category, Me.Properties.Item("ShowTitle").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("ShowImage", Me.Properties.Item("ShowImage").Title, GetType(Boolean), Me.Properties.Item("ShowImage").Category, Me.Properties.Item("ShowImage").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("iCausesValidation", Me.Properties.Item("iCausesValidation").Title, GetType(Boolean), Me.Properties.Item("iCausesValidation").Category, Me.Properties.Item("iCausesValidation").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iClientSideOnClick", Me.Properties.Item("iClientSideOnClick").Title, GetType(String), Me.Properties.Item("iClientSideOnClick").Category, Me.Properties.Item("iClientSideOnClick").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iCssDown", Me.Properties.Item("iCssDown").Title, GetType(String), Me.Properties.Item("iCssDown").Category, Me.Properties.Item("iCssDown").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iCssOver", Me.Properties.Item("iCssOver").Title, GetType(String), Me.Properties.Item("iCssOver").Category, Me.Properties.Item("iCssOver").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iHeight", Me.Properties.Item("iHeight").Title, GetType(String), Me.Properties.Item("iHeight").Category, Me.Properties.Item("iHeight").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iID", Me.Properties.Item("iID").Title, GetType(String), Me.Properties.Item("iID").Category, Me.Properties.Item("iID").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iImage", Me.Properties.Item("iImage").Title, GetType(String), Me.Properties.Item("iImage").Category, Me.Properties.Item("iImage").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iImageDown", Me.Properties.Item("iImageDown").Title, GetType(String), Me.Properties.Item("iImageDown").Category, Me.Properties.Item("iImageDown").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iImageOver", Me.Properties.Item("iImageOver").Title, GetType(String), Me.Properties.Item("iImageOver").Category, Me.Properties.Item("iImageOver").Description, True)
            pbBag.Properties.Add(pSpec)
            ' iIsDisabled is Boolean while iItemType below is Integer; each spec's declared type
            ' is independent of its neighbours in this list.
            pSpec = New beldaVan.Core.Support.PropertySpec("iIsDisabled", Me.Properties.Item("iIsDisabled").Title, GetType(Boolean), Me.Properties.Item("iIsDisabled").Category, Me.Properties.Item("iIsDisabled").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("iItemType", Me.Properties.Item("iItemType").Title, GetType(Integer), Me.Properties.Item("iItemType").Category, Me.Properties.Item("iItemType").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iShortCut", Me.Properties.Item("iShortCut").Title, GetType(String), Me.Properties.Item("iShortCut").Category, Me.Properties.Item("iShortCut").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iLIcon", Me.Properties.Item("iLIcon").Title, GetType(String), Me.Properties.Item("iLIcon").Category, Me.Properties.Item("iLIcon").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iLIconDown", Me.Properties.Item("iLIconDown").Title, GetType(String), Me.Properties.Item("iLIconDown").Category, Me.Properties.Item("iLIconDown").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iLIconOver", Me.Properties.Item("iLIconOver").Title, GetType(String), Me.Properties.Item("iLIconOver").Category, Me.Properties.Item("iLIconOver").Description, True)
            pbBag.Properties.Add(pSpec)
            ' Icon width and height are Integer specs, whereas iHeight and iWidth for the item
            ' itself are String specs, so the two pairs take different kinds of values.
            pSpec = New beldaVan.Core.Support.PropertySpec("iLIconWidth", Me.Properties.Item("iLIconWidth").Title, GetType(Integer), Me.Properties.Item("iLIconWidth").Category, Me.Properties.Item("iLIconWidth").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("iLIconHeight", Me.Properties.Item("iLIconHeight").Title, GetType(Integer), Me.Properties.Item("iLIconHeight").Category, Me.Properties.Item("iLIconHeight").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iRIcon", Me.Properties.Item("iRIcon").Title, GetType(String), Me.Properties.Item("iRIcon").Category, Me.Properties.Item("iRIcon").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iRIconDown", Me.Properties.Item("iRIconDown").Title, GetType(String), Me.Properties.Item("iRIconDown").Category, Me.Properties.Item("iRIconDown").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iRIconOver", Me.Properties.Item("iRIconOver").Title, GetType(String), Me.Properties.Item("iRIconOver").Category, Me.Properties.Item("iRIconOver").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("iRIconWidth", Me.Properties.Item("iRIconWidth").Title, GetType(Integer), Me.Properties.Item("iRIconWidth").Category, Me.Properties.Item("iRIconWidth").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("iRIconHeight", Me.Properties.Item("iRIconHeight").Title, GetType(Integer), Me.Properties.Item("iRIconHeight").Category, Me.Properties.Item("iRIconHeight").Description)
            pbBag.Properties.Add(pSpec)
            ' NoWrap is the last Boolean spec; the remaining entries are strings apart from the
            ' Integer iTextAlign.
            pSpec = New beldaVan.Core.Support.PropertySpec("NoWrap", Me.Properties.Item("NoWrap").Title, GetType(Boolean), Me.Properties.Item("NoWrap").Category, Me.Properties.Item("NoWrap").Description)
            pbBag.Properties.Add(pSpec)
            ' The keys starting with iS mirror the style, image and icon keys above and are built
            ' in the same way as String specs.
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iSearchText", Me.Properties.Item("iSearchText").Title, GetType(String), Me.Properties.Item("iSearchText").Category, Me.Properties.Item("iSearchText").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iSCssDown", Me.Properties.Item("iSCssDown").Title, GetType(String), Me.Properties.Item("iSCssDown").Category, Me.Properties.Item("iSCssDown").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iSCssOver", Me.Properties.Item("iSCssOver").Title, GetType(String), Me.Properties.Item("iSCssOver").Category, Me.Properties.Item("iSCssOver").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iSImage", Me.Properties.Item("iSImage").Title, GetType(String), Me.Properties.Item("iSImage").Category, Me.Properties.Item("iSImage").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iSImageDown", Me.Properties.Item("iSImageDown").Title, GetType(String), Me.Properties.Item("iSImageDown").Category, Me.Properties.Item("iSImageDown").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iSImageOver", Me.Properties.Item("iSImageOver").Title, GetType(String), Me.Properties.Item("iSImageOver").Category, Me.Properties.Item("iSImageOver").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iSLIcon", Me.Properties.Item("iSLIcon").Title, GetType(String), Me.Properties.Item("iSLIcon").Category, Me.Properties.Item("iSLIcon").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iSLIconDown", Me.Properties.Item("iSLIconDown").Title, GetType(String), Me.Properties.Item("iSLIconDown").Category, Me.Properties.Item("iSLIconDown").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iSLIconOver", Me.Properties.Item("iSLIconOver").Title, GetType(String), Me.Properties.Item("iSLIconOver").Category, Me.Properties.Item("iSLIconOver").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iSRIcon", Me.Properties.Item("iSRIcon").Title, GetType(String), Me.Properties.Item("iSRIcon").Category, Me.Properties.Item("iSRIcon").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iSRIconDown", Me.Properties.Item("iSRIconDown").Title, GetType(String), Me.Properties.Item("iSRIconDown").Category, Me.Properties.Item("iSRIconDown").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iSRIconOver", Me.Properties.Item("iSRIconOver").Title, GetType(String), Me.Properties.Item("iSRIconOver").Category, Me.Properties.Item("iSRIconOver").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iURLTarget", Me.Properties.Item("iURLTarget").Title, GetType(String), Me.Properties.Item("iURLTarget").Category, Me.Properties.Item("iURLTarget").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iCss", Me.Properties.Item("iCss").Title, GetType(String), Me.Properties.Item("iCss").Category, Me.Properties.Item("iCss").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iSCss", Me.Properties.Item("iSCss").Title, GetType(String), Me.Properties.Item("iSCss").Category, Me.Properties.Item("iSCss").Description, True)
            pbBag.Properties.Add(pSpec)
            ' iTextAlign is typed Integer, so the grid edits it as a number rather than as text.
            pSpec = New beldaVan.Core.Support.PropertySpec("iTextAlign", Me.Properties.Item("iTextAlign").Title, GetType(Integer), Me.Properties.Item("iTextAlign").Category, Me.Properties.Item("iTextAlign").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("iWidth", Me.Properties.Item("iWidth").Title, GetType(String), Me.Properties.Item("iWidth").Category, Me.Properties.Item("iWidth").Description, True)
            pbBag.Properties.Add(pSpec)
            ' Applied only after all specs are added, so the caller's flag governs the whole bag,
            ' except for the ID spec, which stays locked either way.
            pbBag.IsReadOnly = IsReadOnly
        Catch ex As Exception
            ' Any failure is published through the Exception Management Application Block rather
            ' than rethrown. Failures include a key missing from Properties or a spec constructor
            ' throwing, so the caller sees no exception.
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            ' Clearing the ByRef argument means the caller's variable and the return value both
            ' become Nothing, and a partly filled bag is never handed back.
            pbBag = Nothing
        End Try
        ' On success the return value and pbBag refer to the same bag object.
        Return pbBag
    End Function
    ''' <summary>
    ''' Registers one PropertyDefinition per key in the inherited Properties collection.
    ''' CreatePreviewBag looks up title, category and description by these keys, so every key read
    ''' there must be added here first, with identical spelling and case. Each key appears once in
    ''' this list.
    ''' </summary>
    Protected Overrides Sub LoadProperties()
        ' The single-argument form gives only the name. Whatever title, category and description
        ' such a definition carries come from that constructor, which is not defined in these
        ' lines.
        Properties.Add("IDToolSubItem", New beldaVan.Core.Support.PropertyDefinition("IDToolSubItem"))
        Properties.Add("ToolItemID", New beldaVan.Core.Support.PropertyDefinition("ToolItemID"))
        ' The four-argument form takes name, title, description, category in that order. For
        ' example, iName gets title "Internal Name" and category "Detailed Information", which
        ' CreatePreviewBag then passes in its own name, title, type, category, description order.
        Me.Properties.Add("iName", New beldaVan.Core.Support.PropertyDefinition("iName", "Internal Name", "The internal name of the list", "Detailed Information"))
        ' Title and Sort both land in the "General Information" category, so a grid grouping by
        ' category shows them together.
        Me.Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title", "Title", "The title of the item", "General Information"))
        Properties.Add("iAlt", New beldaVan.Core.Support.PropertyDefinition("iAlt"))
        Me.Properties.Add("Sort", New beldaVan.Core.Support.PropertyDefinition("Sort", "Sort Order", "The placement compared to other items in this folder", "General Information"))
        ' AppendVars, Internal and TabID share the "Link Information" category, so they appear as
        ' one group in the bag.
        Me.Properties.Add("AppendVars", New beldaVan.Core.Support.PropertyDefinition("AppendVars", "Append Variables", "The variables to append to the link", "Link Information"))
        Properties.Add("tabType", New beldaVan.Core.Support.PropertyDefinition("tabType"))
        Properties.Add("tabItemID", New beldaVan.Core.Support.PropertyDefinition("tabItemID"))
        Properties.Add("Selected", New beldaVan.Core.Support.PropertyDefinition("Selected"))
        Me.Properties.Add("Internal", New beldaVan.Core.Support.PropertyDefinition("Internal", "Internal", "Whether the link is an internal or external reference", "Link Information"))
        Me.Properties.Add("TabID", New beldaVan.Core.Support.PropertyDefinition("TabID", "Tab ID", "The tab to have focus on links", "Link Information"))
        Properties.Add("ElementsID", New beldaVan.Core.Support.PropertyDefinition("ElementsID"))
        ' PortalID and iName share "Detailed Information", so they are grouped together in the
        ' bag.
        Me.Properties.Add("PortalID", New beldaVan.Core.Support.PropertyDefinition("PortalID", "Portal", "The portal the item applies too", "Detailed Information"))
        Properties.Add("EnableCounts", New beldaVan.Core.Support.PropertyDefinition("EnableCounts"))
        Properties.Add("spCountType", New beldaVan.Core.Support.PropertyDefinition("spCountType"))
        ' AuthorizedRoles is the only key placed in "Administration", and CreatePreviewBag builds
        ' it with the role spec rather than the text spec.
        Me.Properties.Add("AuthorizedRoles", New beldaVan.Core.Support.PropertyDefinition("AuthorizedRoles", "Authorized Roles", "The roles permitted to view the product item", "Administration"))
        Properties.Add("RequireLogin", New beldaVan.Core.Support.PropertyDefinition("RequireLogin"))
        ' The key is Release but the display title is "Status", so a grid shows "Status" for the
        ' value stored under Release.
        Me.Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
        ' LastUpdated sits alone in "Miscellaneous"; its value is the same field that ToDateTime
        ' returns.
        Me.Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
        ' From here to the end every key uses the name-only constructor, so these entries carry no
        ' explicit title, description or category.
        Properties.Add("iURL", New beldaVan.Core.Support.PropertyDefinition("iURL"))
        Properties.Add("ShowTitle", New beldaVan.Core.Support.PropertyDefinition("ShowTitle"))
        Properties.Add("ShowImage", New beldaVan.Core.Support.PropertyDefinition("ShowImage"))
        Properties.Add("iCausesValidation", New beldaVan.Core.Support.PropertyDefinition("iCausesValidation"))
        Properties.Add("iClientSideOnClick", New beldaVan.Core.Support.PropertyDefinition("iClientSideOnClick"))
        Properties.Add("iCssDown", New beldaVan.Core.Support.PropertyDefinition("iCssDown"))
        Properties.Add("iCssOver", New beldaVan.Core.Support.PropertyDefinition("iCssOver"))
        Properties.Add("iHeight", New beldaVan.Core.Support.PropertyDefinition("iHeight"))
        Properties.Add("iID", New beldaVan.Core.Support.PropertyDefinition("iID"))
        Properties.Add("iImage", New beldaVan.Core.Support.PropertyDefinition("iImage"))
        Properties.Add("iImageDown", New beldaVan.Core.Support.PropertyDefinition("iImageDown"))
        Properties.Add("iImageOver", New beldaVan.Core.Support.PropertyDefinition("iImageOver"))
        Properties.Add("iIsDisabled", New beldaVan.Core.Support.PropertyDefinition("iIsDisabled"))
        Properties.Add("iItemType", New beldaVan.Core.Support.PropertyDefinition("iItemType"))
        Properties.Add("iShortCut", New beldaVan.Core.Support.PropertyDefinition("iShortCut"))
        Properties.Add("iLIcon", New beldaVan.Core.Support.PropertyDefinition("iLIcon"))
        Properties.Add("iLIconDown", New beldaVan.Core.Support.PropertyDefinition("iLIconDown"))
        Properties.Add("iLIconOver", New beldaVan.Core.Support.PropertyDefinition("iLIconOver"))
        Properties.Add("iLIconWidth", New beldaVan.Core.Support.PropertyDefinition("iLIconWidth"))
        Properties.Add("iLIconHeight", New beldaVan.Core.Support.PropertyDefinition("iLIconHeight"))
        Properties.Add("iRIcon", New beldaVan.Core.Support.PropertyDefinition("iRIcon"))
        Properties.Add("iRIconDown", New beldaVan.Core.Support.PropertyDefinition("iRIconDown"))
        Properties.Add("iRIconOver", New beldaVan.Core.Support.PropertyDefinition("iRIconOver"))
        Properties.Add("iRIconWidth", New beldaVan.Core.Support.PropertyDefinition("iRIconWidth"))
        Properties.Add("iRIconHeight", New beldaVan.Core.Support.PropertyDefinition("iRIconHeight"))
        Properties.Add("NoWrap", New beldaVan.Core.Support.PropertyDefinition("NoWrap"))
        Properties.Add("iSearchText", New beldaVan.Core.Support.PropertyDefinition("iSearchText"))
        Properties.Add("iSCssDown", New beldaVan.Core.Support.PropertyDefinition("iSCssDown"))
        Properties.Add("iSCssOver", New beldaVan.Core.Support.PropertyDefinition("iSCssOver"))
        Properties.Add("iSImage", New beldaVan.Core.Support.PropertyDefinition("iSImage"))
        Properties.Add("iSImageDown", New beldaVan.Core.Support.PropertyDefinition("iSImageDown"))
        Properties.Add("iSImageOver", New beldaVan.Core.Support.PropertyDefinition("iSImageOver"))
        Properties.Add("iSLIcon", New beldaVan.Core.Support.PropertyDefinition("iSLIcon"))
        Properties.Add("iSLIconDown", New beldaVan.Core.Support.PropertyDefinition("iSLIconDown"))
        Properties.Add("iSLIconOver", New beldaVan.Core.Support.PropertyDefinition("iSLIconOver"))
        Properties.Add("iSRIcon", New beldaVan.Core.Support.PropertyDefinition("iSRIcon"))
        Properties.Add("iSRIconDown", New beldaVan.Core.Support.PropertyDefinition("iSRIconDown"))
        Properties.Add("iSRIconOver", New beldaVan.Core.Support.PropertyDefinition("iSRIconOver"))
        Properties.Add("iURLTarget", New beldaVan.Core.Support.PropertyDefinition("iURLTarget"))
        Properties.Add("iCss", New beldaVan.Core.Support.PropertyDefinition("iCss"))
        Properties.Add("iSCss", New beldaVan.Core.Support.PropertyDefinition("iSCss"))
        Properties.Add("iTextAlign", New beldaVan.Core.Support.PropertyDefinition("iTextAlign"))
        ' iWidth is the last key and matches the last spec added in CreatePreviewBag, so the two
        ' lists end in step.
        Properties.Add("iWidth", New beldaVan.Core.Support.PropertyDefinition("iWidth"))

    End Sub

#Region "Declarations"
#End Region

End Class
#End Region
End Namespace
