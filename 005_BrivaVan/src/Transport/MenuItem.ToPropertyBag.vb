' Produces a PropertyBag that mirrors a menu item's settings, one named entry per setting.
' CreatePropertyBag runs first and must yield the bag before any value is set. The lookups below
' only read entries and never add them, so the entries have to exist already. Each entry then gets
' its starting value through InitializeValues, taken either from this instance's backing fields or
' from the public members of another MenuItem passed in. Any exception on the way is published
' through the Exception Management Application Block, and the caller gets Nothing instead of a
' bag.
Namespace Transport

    Partial Public Class MenuItem
        Inherits beldaVan.Transport.Base

        ''' <summary>
        ''' Returns the filled bag, or Nothing when CreatePropertyBag yields nothing or any step
        ''' throws. Called with no arguments, it describes this instance; ToPropertyBag(other)
        ''' creates the bag through this instance but fills all 92 entries from other.
        ''' DefaultProperty and DisplayProperty are only forwarded to CreatePropertyBag and are not
        ''' read anywhere else here. objMenuItem is declared ByRef, yet nothing in this method
        ''' assigns to it, so the caller's variable still refers to the same item afterwards.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objMenuItem As MenuItem = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            ' Starts as Nothing and is handed to CreatePropertyBag; the lookups below rely on it
            ' holding the new bag afterwards, because a variable still Nothing would make the
            ' first Item access throw and send control to the Catch.
            Dim objPropertyBag As beldaVan.Core.Support.PropertyBag = Nothing
            Try
                ' A Return inside the Try leaves without reaching the Catch, so a Nothing from
                ' CreatePropertyBag is passed straight back and nothing is published. The check
                ' tests the function's result, while the later lines use the variable passed in,
                ' so both must end up referring to a usable bag.
                If CreatePropertyBag(objPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                ' Chooses the source of the values: no argument means this instance's own state,
                ' otherwise the item passed in. Both branches write the same 92 keys in the same
                ' order, so a setting added to or renamed in one branch has to be mirrored in the
                ' other. Its key string must also match the entry name CreatePropertyBag set up,
                ' because the strings are only resolved at run time.
                If objMenuItem Is Nothing Then
                    ' This branch reads the private backing fields directly rather than the public
                    ' members, so the values go into the bag exactly as stored in this instance.
                    objPropertyBag.Properties.Item("IDMenuItem").InitializeValues(_IDMenuItem)
                    objPropertyBag.Properties.Item("iName").InitializeValues(_iName)
                    objPropertyBag.Properties.Item("Title").InitializeValues(_Title)
                    ' StartItemID and ParentItemID are copied as plain values; no other menu item
                    ' is looked up here, so the bag holds only the identifiers.
                    objPropertyBag.Properties.Item("StartItemID").InitializeValues(_StartItemID)
                    objPropertyBag.Properties.Item("ParentItemID").InitializeValues(_ParentItemID)
                    objPropertyBag.Properties.Item("Sort").InitializeValues(_Sort)
                    objPropertyBag.Properties.Item("AppendVars").InitializeValues(_AppendVars)
                    objPropertyBag.Properties.Item("tabType").InitializeValues(_tabType)
                    objPropertyBag.Properties.Item("tabItemID").InitializeValues(_tabItemID)
                    objPropertyBag.Properties.Item("Selected").InitializeValues(_Selected)
                    objPropertyBag.Properties.Item("Internal").InitializeValues(_Internal)
                    objPropertyBag.Properties.Item("TabID").InitializeValues(_TabID)
                    objPropertyBag.Properties.Item("ElementsID").InitializeValues(_ElementsID)
                    objPropertyBag.Properties.Item("PortalID").InitializeValues(_PortalID)
                    objPropertyBag.Properties.Item("EnableCounts").InitializeValues(_EnableCounts)
                    objPropertyBag.Properties.Item("spCountType").InitializeValues(_spCountType)
                    ' AuthorizedRoles is copied as whatever value the field holds; no parsing or
                    ' checking of it happens here.
                    objPropertyBag.Properties.Item("AuthorizedRoles").InitializeValues(_AuthorizedRoles)
                    objPropertyBag.Properties.Item("Release").InitializeValues(_Release)
                    ' LastUpdated is passed through unchanged; no time is stamped here, so the bag
                    ' carries whatever value this instance last held.
                    objPropertyBag.Properties.Item("LastUpdated").InitializeValues(_LastUpdated)
                    objPropertyBag.Properties.Item("RequireLogin").InitializeValues(_RequireLogin)
                    objPropertyBag.Properties.Item("ShowTitle").InitializeValues(_ShowTitle)
                    objPropertyBag.Properties.Item("ShowImage").InitializeValues(_ShowImage)
                    objPropertyBag.Properties.Item("gChildSelectedCss").InitializeValues(_gChildSelectedCss)
                    objPropertyBag.Properties.Item("gExpandDirection").InitializeValues(_gExpandDirection)
                    objPropertyBag.Properties.Item("gExpandEffect").InitializeValues(_gExpandEffect)
                    objPropertyBag.Properties.Item("gExpandOffsetX").InitializeValues(_gExpandOffsetX)
                    objPropertyBag.Properties.Item("gExpandOffsetY").InitializeValues(_gExpandOffsetY)
                    objPropertyBag.Properties.Item("gOrientation").InitializeValues(_gOrientation)
                    ' If any lookup or InitializeValues call in this run throws, the entries set
                    ' before it keep their values, but the whole bag is discarded in the Catch, so
                    ' the caller never sees a half-filled bag.
                    objPropertyBag.Properties.Item("iChildExpandedCss").InitializeValues(_iChildExpandedCss)
                    objPropertyBag.Properties.Item("iChildExpandedImage").InitializeValues(_iChildExpandedImage)
                    objPropertyBag.Properties.Item("iChildExpandedLIcon").InitializeValues(_iChildExpandedLIcon)
                    objPropertyBag.Properties.Item("iChildExpandedRIcon").InitializeValues(_iChildExpandedRIcon)
                    objPropertyBag.Properties.Item("iChildSelectedCss").InitializeValues(_iChildSelectedCss)
                    objPropertyBag.Properties.Item("iChildSelectedCssDown").InitializeValues(_iChildSelectedCssDown)
                    objPropertyBag.Properties.Item("iChildSelectedCssOver").InitializeValues(_iChildSelectedCssOver)
                    objPropertyBag.Properties.Item("iChildSelectedImage").InitializeValues(_iChildSelectedImage)
                    objPropertyBag.Properties.Item("iChildSelectedImageDown").InitializeValues(_iChildSelectedImageDown)
                    objPropertyBag.Properties.Item("iChildSelectedImageOver").InitializeValues(_iChildSelectedImageOver)
                    objPropertyBag.Properties.Item("iChildRSelectedIcon").InitializeValues(_iChildRSelectedIcon)
                    objPropertyBag.Properties.Item("iChildRSelectedIconDown").InitializeValues(_iChildRSelectedIconDown)
                    objPropertyBag.Properties.Item("iChildRSelectedIconOver").InitializeValues(_iChildRSelectedIconOver)
                    objPropertyBag.Properties.Item("iChildLSelectedIcon").InitializeValues(_iChildLSelectedIcon)
                    objPropertyBag.Properties.Item("iChildLSelectedIconDown").InitializeValues(_iChildLSelectedIconDown)
                    objPropertyBag.Properties.Item("iChildLSelectedIconOver").InitializeValues(_iChildLSelectedIconOver)
                    objPropertyBag.Properties.Item("gCss").InitializeValues(_gCss)
                    objPropertyBag.Properties.Item("gHeight").InitializeValues(_gHeight)
                    objPropertyBag.Properties.Item("GroupID").InitializeValues(_GroupID)
                    objPropertyBag.Properties.Item("gItemSpacing").InitializeValues(_gItemSpacing)
                    objPropertyBag.Properties.Item("gSelectedCss").InitializeValues(_gSelectedCss)
                    objPropertyBag.Properties.Item("gWidth").InitializeValues(_gWidth)
                    ' Each entry from here on is still set through its own lookup and
                    ' InitializeValues call; nothing is looped or grouped, so every setting stands
                    ' on its own line and can be changed independently.
                    objPropertyBag.Properties.Item("iAlt").InitializeValues(_iAlt)
                    objPropertyBag.Properties.Item("iCausesValidation").InitializeValues(_iCausesValidation)
                    objPropertyBag.Properties.Item("iClientSideOnClick").InitializeValues(_iClientSideOnClick)
                    objPropertyBag.Properties.Item("iCss").InitializeValues(_iCss)
                    objPropertyBag.Properties.Item("iCssDown").InitializeValues(_iCssDown)
                    objPropertyBag.Properties.Item("iCssOver").InitializeValues(_iCssOver)
                    objPropertyBag.Properties.Item("iHeight").InitializeValues(_iHeight)
                    objPropertyBag.Properties.Item("iID").InitializeValues(_iID)
                    objPropertyBag.Properties.Item("iImage").InitializeValues(_iImage)
                    objPropertyBag.Properties.Item("iImageDown").InitializeValues(_iImageDown)
                    objPropertyBag.Properties.Item("iImageOver").InitializeValues(_iImageOver)
                    objPropertyBag.Properties.Item("iIsDisabled").InitializeValues(_iIsDisabled)
                    objPropertyBag.Properties.Item("iItemType").InitializeValues(_iItemType)
                    objPropertyBag.Properties.Item("iShortCut").InitializeValues(_iShortCut)
                    objPropertyBag.Properties.Item("iLIcon").InitializeValues(_iLIcon)
                    objPropertyBag.Properties.Item("iLIconDown").InitializeValues(_iLIconDown)
                    objPropertyBag.Properties.Item("iLIconOver").InitializeValues(_iLIconOver)
                    objPropertyBag.Properties.Item("iLIconWidth").InitializeValues(_iLIconWidth)
                    objPropertyBag.Properties.Item("iLIconHeight").InitializeValues(_iLIconHeight)
                    objPropertyBag.Properties.Item("iRIcon").InitializeValues(_iRIcon)
                    objPropertyBag.Properties.Item("iRIconDown").InitializeValues(_iRIconDown)
                    objPropertyBag.Properties.Item("iRIconOver").InitializeValues(_iRIconOver)
                    objPropertyBag.Properties.Item("iRIconWidth").InitializeValues(_iRIconWidth)
                    objPropertyBag.Properties.Item("iRIconHeight").InitializeValues(_iRIconHeight)
                    objPropertyBag.Properties.Item("NoWrap").InitializeValues(_NoWrap)
                    objPropertyBag.Properties.Item("iSearchText").InitializeValues(_iSearchText)
                    ' The iS-prefixed entries follow the same pattern as the iCss, iImage, iLIcon
                    ' and iRIcon entries above, each under its own key. They share no code path,
                    ' so changing one leaves its counterpart untouched.
                    objPropertyBag.Properties.Item("iSCss").InitializeValues(_iSCss)
                    objPropertyBag.Properties.Item("iSCssDown").InitializeValues(_iSCssDown)
                    objPropertyBag.Properties.Item("iSCssOver").InitializeValues(_iSCssOver)
                    objPropertyBag.Properties.Item("iSImage").InitializeValues(_iSImage)
                    objPropertyBag.Properties.Item("iSImageDown").InitializeValues(_iSImageDown)
                    objPropertyBag.Properties.Item("iSImageOver").InitializeValues(_iSImageOver)
                    objPropertyBag.Properties.Item("iSLIcon").InitializeValues(_iSLIcon)
                    objPropertyBag.Properties.Item("iSLIconDown").InitializeValues(_iSLIconDown)
                    objPropertyBag.Properties.Item("iSLIconOver").InitializeValues(_iSLIconOver)
                    objPropertyBag.Properties.Item("iSRIcon").InitializeValues(_iSRIcon)
                    objPropertyBag.Properties.Item("iSRIconDown").InitializeValues(_iSRIconDown)
                    objPropertyBag.Properties.Item("iSRIconOver").InitializeValues(_iSRIconOver)
                    objPropertyBag.Properties.Item("iTextAlign").InitializeValues(_iTextAlign)
                    objPropertyBag.Properties.Item("iURL").InitializeValues(_iURL)
                    objPropertyBag.Properties.Item("iURLTarget").InitializeValues(_iURLTarget)
                    ' iWidth closes the field branch and pairs with iWidth at the end of the copy
                    ' branch; keeping the two lists position for position makes a missing or extra
                    ' entry easy to spot.
                    objPropertyBag.Properties.Item("iWidth").InitializeValues(_iWidth)
                Else
                    ' This branch reads only through objMenuItem's public members, so the values
                    ' come from that item and this instance's own fields are not read. This
                    ' instance only supplies the bag created above.
                    objPropertyBag.Properties.Item("IDMenuItem").InitializeValues(objMenuItem.IDMenuItem)
                    objPropertyBag.Properties.Item("iName").InitializeValues(objMenuItem.iName)
                    objPropertyBag.Properties.Item("Title").InitializeValues(objMenuItem.Title)
                    objPropertyBag.Properties.Item("StartItemID").InitializeValues(objMenuItem.StartItemID)
                    objPropertyBag.Properties.Item("ParentItemID").InitializeValues(objMenuItem.ParentItemID)
                    objPropertyBag.Properties.Item("Sort").InitializeValues(objMenuItem.Sort)
                    objPropertyBag.Properties.Item("AppendVars").InitializeValues(objMenuItem.AppendVars)
                    objPropertyBag.Properties.Item("tabType").InitializeValues(objMenuItem.tabType)
                    objPropertyBag.Properties.Item("tabItemID").InitializeValues(objMenuItem.tabItemID)
                    objPropertyBag.Properties.Item("Selected").InitializeValues(objMenuItem.Selected)
                    objPropertyBag.Properties.Item("Internal").InitializeValues(objMenuItem.Internal)
                    objPropertyBag.Properties.Item("TabID").InitializeValues(objMenuItem.TabID)
                    objPropertyBag.Properties.Item("ElementsID").InitializeValues(objMenuItem.ElementsID)
                    objPropertyBag.Properties.Item("PortalID").InitializeValues(objMenuItem.PortalID)
                    objPropertyBag.Properties.Item("EnableCounts").InitializeValues(objMenuItem.EnableCounts)
                    objPropertyBag.Properties.Item("spCountType").InitializeValues(objMenuItem.spCountType)
                    objPropertyBag.Properties.Item("AuthorizedRoles").InitializeValues(objMenuItem.AuthorizedRoles)
                    objPropertyBag.Properties.Item("Release").InitializeValues(objMenuItem.Release)
                    objPropertyBag.Properties.Item("LastUpdated").InitializeValues(objMenuItem.LastUpdated)
                    objPropertyBag.Properties.Item("RequireLogin").InitializeValues(objMenuItem.RequireLogin)
                    objPropertyBag.Properties.Item("ShowTitle").InitializeValues(objMenuItem.ShowTitle)
                    objPropertyBag.Properties.Item("ShowImage").InitializeValues(objMenuItem.ShowImage)
                    objPropertyBag.Properties.Item("gChildSelectedCss").InitializeValues(objMenuItem.gChildSelectedCss)
                    objPropertyBag.Properties.Item("gExpandDirection").InitializeValues(objMenuItem.gExpandDirection)
                    objPropertyBag.Properties.Item("gExpandEffect").InitializeValues(objMenuItem.gExpandEffect)
                    objPropertyBag.Properties.Item("gExpandOffsetX").InitializeValues(objMenuItem.gExpandOffsetX)
                    objPropertyBag.Properties.Item("gExpandOffsetY").InitializeValues(objMenuItem.gExpandOffsetY)
                    objPropertyBag.Properties.Item("gOrientation").InitializeValues(objMenuItem.gOrientation)
                    objPropertyBag.Properties.Item("iChildExpandedCss").InitializeValues(objMenuItem.iChildExpandedCss)
                    objPropertyBag.Properties.Item("iChildExpandedImage").InitializeValues(objMenuItem.iChildExpandedImage)
                    objPropertyBag.Properties.Item("iChildExpandedLIcon").InitializeValues(objMenuItem.iChildExpandedLIcon)
                    objPropertyBag.Properties.Item("iChildExpandedRIcon").InitializeValues(objMenuItem.iChildExpandedRIcon)
                    objPropertyBag.Properties.Item("iChildSelectedCss").InitializeValues(objMenuItem.iChildSelectedCss)
                    objPropertyBag.Properties.Item("iChildSelectedCssDown").InitializeValues(objMenuItem.iChildSelectedCssDown)
                    objPropertyBag.Properties.Item("iChildSelectedCssOver").InitializeValues(objMenuItem.iChildSelectedCssOver)
                    objPropertyBag.Properties.Item("iChildSelectedImage").InitializeValues(objMenuItem.iChildSelectedImage)
                    objPropertyBag.Properties.Item("iChildSelectedImageDown").InitializeValues(objMenuItem.iChildSelectedImageDown)
                    objPropertyBag.Properties.Item("iChildSelectedImageOver").InitializeValues(objMenuItem.iChildSelectedImageOver)
                    objPropertyBag.Properties.Item("iChildRSelectedIcon").InitializeValues(objMenuItem.iChildRSelectedIcon)
                    objPropertyBag.Properties.Item("iChildRSelectedIconDown").InitializeValues(objMenuItem.iChildRSelectedIconDown)
                    objPropertyBag.Properties.Item("iChildRSelectedIconOver").InitializeValues(objMenuItem.iChildRSelectedIconOver)
                    objPropertyBag.Properties.Item("iChildLSelectedIcon").InitializeValues(objMenuItem.iChildLSelectedIcon)
                    objPropertyBag.Properties.Item("iChildLSelectedIconDown").InitializeValues(objMenuItem.iChildLSelectedIconDown)
                    objPropertyBag.Properties.Item("iChildLSelectedIconOver").InitializeValues(objMenuItem.iChildLSelectedIconOver)
                    objPropertyBag.Properties.Item("gCss").InitializeValues(objMenuItem.gCss)
                    ' Worked case for the copy branch: if objMenuItem.gHeight holds 20 and this
                    ' instance's _gHeight holds 30, the bag's gHeight entry starts with 20,
                    ' because this branch never consults the fields.
                    objPropertyBag.Properties.Item("gHeight").InitializeValues(objMenuItem.gHeight)
                    objPropertyBag.Properties.Item("GroupID").InitializeValues(objMenuItem.GroupID)
                    objPropertyBag.Properties.Item("gItemSpacing").InitializeValues(objMenuItem.gItemSpacing)
                    objPropertyBag.Properties.Item("gSelectedCss").InitializeValues(objMenuItem.gSelectedCss)
                    objPropertyBag.Properties.Item("gWidth").InitializeValues(objMenuItem.gWidth)
                    objPropertyBag.Properties.Item("iAlt").InitializeValues(objMenuItem.iAlt)
                    objPropertyBag.Properties.Item("iCausesValidation").InitializeValues(objMenuItem.iCausesValidation)
                    objPropertyBag.Properties.Item("iClientSideOnClick").InitializeValues(objMenuItem.iClientSideOnClick)
                    objPropertyBag.Properties.Item("iCss").InitializeValues(objMenuItem.iCss)
                    objPropertyBag.Properties.Item("iCssDown").InitializeValues(objMenuItem.iCssDown)
                    objPropertyBag.Properties.Item("iCssOver").InitializeValues(objMenuItem.iCssOver)
                    objPropertyBag.Properties.Item("iHeight").InitializeValues(objMenuItem.iHeight)
                    objPropertyBag.Properties.Item("iID").InitializeValues(objMenuItem.iID)
                    objPropertyBag.Properties.Item("iImage").InitializeValues(objMenuItem.iImage)
                    objPropertyBag.Properties.Item("iImageDown").InitializeValues(objMenuItem.iImageDown)
                    objPropertyBag.Properties.Item("iImageOver").InitializeValues(objMenuItem.iImageOver)
                    objPropertyBag.Properties.Item("iIsDisabled").InitializeValues(objMenuItem.iIsDisabled)
                    objPropertyBag.Properties.Item("iItemType").InitializeValues(objMenuItem.iItemType)
                    objPropertyBag.Properties.Item("iShortCut").InitializeValues(objMenuItem.iShortCut)
                    objPropertyBag.Properties.Item("iLIcon").InitializeValues(objMenuItem.iLIcon)
                    objPropertyBag.Properties.Item("iLIconDown").InitializeValues(objMenuItem.iLIconDown)
                    objPropertyBag.Properties.Item("iLIconOver").InitializeValues(objMenuItem.iLIconOver)
                    objPropertyBag.Properties.Item("iLIconWidth").InitializeValues(objMenuItem.iLIconWidth)
                    objPropertyBag.Properties.Item("iLIconHeight").InitializeValues(objMenuItem.iLIconHeight)
                    objPropertyBag.Properties.Item("iRIcon").InitializeValues(objMenuItem.iRIcon)
                    objPropertyBag.Properties.Item("iRIconDown").InitializeValues(objMenuItem.iRIconDown)
                    objPropertyBag.Properties.Item("iRIconOver").InitializeValues(objMenuItem.iRIconOver)
                    objPropertyBag.Properties.Item("iRIconWidth").InitializeValues(objMenuItem.iRIconWidth)
                    objPropertyBag.Properties.Item("iRIconHeight").InitializeValues(objMenuItem.iRIconHeight)
                    objPropertyBag.Properties.Item("NoWrap").InitializeValues(objMenuItem.NoWrap)
                    ' As in the field branch, each value is passed to InitializeValues as returned
                    ' by the member, with no conversion or defaulting here; an empty or unset
                    ' member gives an entry initialised with that same value.
                    objPropertyBag.Properties.Item("iSearchText").InitializeValues(objMenuItem.iSearchText)
                    objPropertyBag.Properties.Item("iSCss").InitializeValues(objMenuItem.iSCss)
                    objPropertyBag.Properties.Item("iSCssDown").InitializeValues(objMenuItem.iSCssDown)
                    objPropertyBag.Properties.Item("iSCssOver").InitializeValues(objMenuItem.iSCssOver)
                    objPropertyBag.Properties.Item("iSImage").InitializeValues(objMenuItem.iSImage)
                    objPropertyBag.Properties.Item("iSImageDown").InitializeValues(objMenuItem.iSImageDown)
                    objPropertyBag.Properties.Item("iSImageOver").InitializeValues(objMenuItem.iSImageOver)
                    objPropertyBag.Properties.Item("iSLIcon").InitializeValues(objMenuItem.iSLIcon)
                    objPropertyBag.Properties.Item("iSLIconDown").InitializeValues(objMenuItem.iSLIconDown)
                    objPropertyBag.Properties.Item("iSLIconOver").InitializeValues(objMenuItem.iSLIconOver)
                    objPropertyBag.Properties.Item("iSRIcon").InitializeValues(objMenuItem.iSRIcon)
                    objPropertyBag.Properties.Item("iSRIconDown").InitializeValues(objMenuItem.iSRIconDown)
                    objPropertyBag.Properties.Item("iSRIconOver").InitializeValues(objMenuItem.iSRIconOver)
                    objPropertyBag.Properties.Item("iTextAlign").InitializeValues(objMenuItem.iTextAlign)
                    objPropertyBag.Properties.Item("iURL").InitializeValues(objMenuItem.iURL)
                    objPropertyBag.Properties.Item("iURLTarget").InitializeValues(objMenuItem.iURLTarget)
                    ' Last entry of the copy branch. Keeping it in step with the field branch
                    ' means both ways of calling the method produce bags with the same entries
                    ' filled.
                    objPropertyBag.Properties.Item("iWidth").InitializeValues(objMenuItem.iWidth)
                End If
            Catch ex As Exception
                ' Publish hands the exception to the Exception Management Application Block. The
                ' exception is not rethrown, so callers learn of the failure only from the Nothing
                ' result.
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                ' Drops the partly filled bag. If, say, the 40th InitializeValues call throws, 39
                ' entries already hold values, and without this line that incomplete bag would be
                ' returned as if it were whole.
                objPropertyBag = Nothing
            End Try
            ' Single exit for both the normal and the failure path: the fully initialised bag, or
            ' Nothing after an exception.
            Return objPropertyBag
        End Function

    End Class

End Namespace
