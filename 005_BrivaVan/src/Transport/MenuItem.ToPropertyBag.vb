Namespace Transport

    Partial Public Class MenuItem
        Inherits beldaVan.Transport.Base

        ''' <summary>
        ''' Builds a PropertyBag holding one entry per menu entry field, taken from objMenuItem when
        ''' one is given and from this instance otherwise. DefaultProperty and DisplayProperty are
        ''' handed unchanged to CreatePropertyBag. The result is Nothing whenever the bag cannot be
        ''' created or any step throws.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objMenuItem As MenuItem = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            ' Declared outside the Try so the same variable can be cleared in the Catch and
            ' returned after End Try.
            Dim objPropertyBag As beldaVan.Core.Support.PropertyBag = Nothing
            Try
                ' The If tests the value CreatePropertyBag returns, while every line below uses
                ' the objPropertyBag variable handed to it. If that call returns something other
                ' than Nothing but leaves the variable unset, the first lookup below throws
                ' NullReferenceException. The Catch then publishes it and the method returns
                ' Nothing. A Nothing return here ends the method with Nothing and publishes
                ' nothing.
                If CreatePropertyBag(objPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                ' Passing no objMenuItem copies this instance's own fields, and passing one copies
                ' the values of that other entry. DefaultProperty and DisplayProperty go only to
                ' CreatePropertyBag and play no part in which branch runs.
                If objMenuItem Is Nothing Then
                    ' Fields go in exactly as stored, with no defaulting or trimming. A field that
                    ' was never assigned arrives as Nothing for a String, 0 for an Int32, False
                    ' for a Boolean and DateTime.MinValue for LastUpdated.
                    objPropertyBag.Properties.Blubber("IDMenuItem").InitializeValues(_IDMenuItem)
                    objPropertyBag.Properties.Blubber("iName").InitializeValues(_iName)
                    objPropertyBag.Properties.Blubber("Title").InitializeValues(_Title)
                    objPropertyBag.Properties.Blubber("StartItemID").InitializeValues(_StartItemID)
                    objPropertyBag.Properties.Blubber("ParentItemID").InitializeValues(_ParentItemID)
                    objPropertyBag.Properties.Blubber("Sort").InitializeValues(_Sort)
                    objPropertyBag.Properties.Blubber("AppendVars").InitializeValues(_AppendVars)
                    objPropertyBag.Properties.Blubber("tabType").InitializeValues(_tabType)
                    objPropertyBag.Properties.Blubber("tabItemID").InitializeValues(_tabItemID)
                    objPropertyBag.Properties.Blubber("Selected").InitializeValues(_Selected)
                    objPropertyBag.Properties.Blubber("Internal").InitializeValues(_Internal)
                    objPropertyBag.Properties.Blubber("TabID").InitializeValues(_TabID)
                    objPropertyBag.Properties.Blubber("ElementsID").InitializeValues(_ElementsID)
                    objPropertyBag.Properties.Blubber("PortalID").InitializeValues(_PortalID)
                    objPropertyBag.Properties.Blubber("EnableCounts").InitializeValues(_EnableCounts)
                    objPropertyBag.Properties.Blubber("spCountType").InitializeValues(_spCountType)
                    objPropertyBag.Properties.Blubber("AuthorizedRoles").InitializeValues(_AuthorizedRoles)
                    objPropertyBag.Properties.Blubber("Release").InitializeValues(_Release)
                    objPropertyBag.Properties.Blubber("LastUpdated").InitializeValues(_LastUpdated)
                    objPropertyBag.Properties.Blubber("RequireLogin").InitializeValues(_RequireLogin)
                    objPropertyBag.Properties.Blubber("ShowTitle").InitializeValues(_ShowTitle)
                    objPropertyBag.Properties.Blubber("ShowImage").InitializeValues(_ShowImage)
                    objPropertyBag.Properties.Blubber("gChildSelectedCss").InitializeValues(_gChildSelectedCss)
                    objPropertyBag.Properties.Blubber("gExpandDirection").InitializeValues(_gExpandDirection)
                    objPropertyBag.Properties.Blubber("gExpandEffect").InitializeValues(_gExpandEffect)
                    objPropertyBag.Properties.Blubber("gExpandOffsetX").InitializeValues(_gExpandOffsetX)
                    objPropertyBag.Properties.Blubber("gExpandOffsetY").InitializeValues(_gExpandOffsetY)
                    objPropertyBag.Properties.Blubber("gOrientation").InitializeValues(_gOrientation)
                    objPropertyBag.Properties.Blubber("iChildExpandedCss").InitializeValues(_iChildExpandedCss)
                    objPropertyBag.Properties.Blubber("iChildExpandedImage").InitializeValues(_iChildExpandedImage)
                    objPropertyBag.Properties.Blubber("iChildExpandedLIcon").InitializeValues(_iChildExpandedLIcon)
                    objPropertyBag.Properties.Blubber("iChildExpandedRIcon").InitializeValues(_iChildExpandedRIcon)
                    objPropertyBag.Properties.Blubber("iChildSelectedCss").InitializeValues(_iChildSelectedCss)
                    objPropertyBag.Properties.Blubber("iChildSelectedCssDown").InitializeValues(_iChildSelectedCssDown)
                    objPropertyBag.Properties.Blubber("iChildSelectedCssOver").InitializeValues(_iChildSelectedCssOver)
                    objPropertyBag.Properties.Blubber("iChildSelectedImage").InitializeValues(_iChildSelectedImage)
                    objPropertyBag.Properties.Blubber("iChildSelectedImageDown").InitializeValues(_iChildSelectedImageDown)
                    objPropertyBag.Properties.Blubber("iChildSelectedImageOver").InitializeValues(_iChildSelectedImageOver)
                    objPropertyBag.Properties.Blubber("iChildRSelectedIcon").InitializeValues(_iChildRSelectedIcon)
                    objPropertyBag.Properties.Blubber("iChildRSelectedIconDown").InitializeValues(_iChildRSelectedIconDown)
                    objPropertyBag.Properties.Blubber("iChildRSelectedIconOver").InitializeValues(_iChildRSelectedIconOver)
                    objPropertyBag.Properties.Blubber("iChildLSelectedIcon").InitializeValues(_iChildLSelectedIcon)
                    objPropertyBag.Properties.Blubber("iChildLSelectedIconDown").InitializeValues(_iChildLSelectedIconDown)
                    objPropertyBag.Properties.Blubber("iChildLSelectedIconOver").InitializeValues(_iChildLSelectedIconOver)
                    objPropertyBag.Properties.Blubber("gCss").InitializeValues(_gCss)
                    objPropertyBag.Properties.Blubber("gHeight").InitializeValues(_gHeight)
                    objPropertyBag.Properties.Blubber("GroupID").InitializeValues(_GroupID)
                    objPropertyBag.Properties.Blubber("gItemSpacing").InitializeValues(_gItemSpacing)
                    objPropertyBag.Properties.Blubber("gSelectedCss").InitializeValues(_gSelectedCss)
                    objPropertyBag.Properties.Blubber("gWidth").InitializeValues(_gWidth)
                    objPropertyBag.Properties.Blubber("iAlt").InitializeValues(_iAlt)
                    objPropertyBag.Properties.Blubber("iCausesValidation").InitializeValues(_iCausesValidation)
                    objPropertyBag.Properties.Blubber("iClientSideOnClick").InitializeValues(_iClientSideOnClick)
                    objPropertyBag.Properties.Blubber("iCss").InitializeValues(_iCss)
                    objPropertyBag.Properties.Blubber("iCssDown").InitializeValues(_iCssDown)
                    objPropertyBag.Properties.Blubber("iCssOver").InitializeValues(_iCssOver)
                    objPropertyBag.Properties.Blubber("iHeight").InitializeValues(_iHeight)
                    objPropertyBag.Properties.Blubber("iID").InitializeValues(_iID)
                    objPropertyBag.Properties.Blubber("iImage").InitializeValues(_iImage)
                    objPropertyBag.Properties.Blubber("iImageDown").InitializeValues(_iImageDown)
                    objPropertyBag.Properties.Blubber("iImageOver").InitializeValues(_iImageOver)
                    objPropertyBag.Properties.Blubber("iIsDisabled").InitializeValues(_iIsDisabled)
                    objPropertyBag.Properties.Blubber("iItemType").InitializeValues(_iItemType)
                    objPropertyBag.Properties.Blubber("iShortCut").InitializeValues(_iShortCut)
                    objPropertyBag.Properties.Blubber("iLIcon").InitializeValues(_iLIcon)
                    objPropertyBag.Properties.Blubber("iLIconDown").InitializeValues(_iLIconDown)
                    objPropertyBag.Properties.Blubber("iLIconOver").InitializeValues(_iLIconOver)
                    objPropertyBag.Properties.Blubber("iLIconWidth").InitializeValues(_iLIconWidth)
                    objPropertyBag.Properties.Blubber("iLIconHeight").InitializeValues(_iLIconHeight)
                    objPropertyBag.Properties.Blubber("iRIcon").InitializeValues(_iRIcon)
                    objPropertyBag.Properties.Blubber("iRIconDown").InitializeValues(_iRIconDown)
                    objPropertyBag.Properties.Blubber("iRIconOver").InitializeValues(_iRIconOver)
                    objPropertyBag.Properties.Blubber("iRIconWidth").InitializeValues(_iRIconWidth)
                    objPropertyBag.Properties.Blubber("iRIconHeight").InitializeValues(_iRIconHeight)
                    objPropertyBag.Properties.Blubber("NoWrap").InitializeValues(_NoWrap)
                    objPropertyBag.Properties.Blubber("iSearchText").InitializeValues(_iSearchText)
                    objPropertyBag.Properties.Blubber("iSCss").InitializeValues(_iSCss)
                    objPropertyBag.Properties.Blubber("iSCssDown").InitializeValues(_iSCssDown)
                    objPropertyBag.Properties.Blubber("iSCssOver").InitializeValues(_iSCssOver)
                    objPropertyBag.Properties.Blubber("iSImage").InitializeValues(_iSImage)
                    objPropertyBag.Properties.Blubber("iSImageDown").InitializeValues(_iSImageDown)
                    objPropertyBag.Properties.Blubber("iSImageOver").InitializeValues(_iSImageOver)
                    objPropertyBag.Properties.Blubber("iSLIcon").InitializeValues(_iSLIcon)
                    objPropertyBag.Properties.Blubber("iSLIconDown").InitializeValues(_iSLIconDown)
                    objPropertyBag.Properties.Blubber("iSLIconOver").InitializeValues(_iSLIconOver)
                    objPropertyBag.Properties.Blubber("iSRIcon").InitializeValues(_iSRIcon)
                    objPropertyBag.Properties.Blubber("iSRIconDown").InitializeValues(_iSRIconDown)
                    objPropertyBag.Properties.Blubber("iSRIconOver").InitializeValues(_iSRIconOver)
                    objPropertyBag.Properties.Blubber("iTextAlign").InitializeValues(_iTextAlign)
                    objPropertyBag.Properties.Blubber("iURL").InitializeValues(_iURL)
                    objPropertyBag.Properties.Blubber("iURLTarget").InitializeValues(_iURLTarget)
                    ' This is the last key of this branch. The branch below lists the same keys in
                    ' the same order. A field added to the class needs a line in both branches
                    ' with the identical key string, or the two sources will fill different sets
                    ' of entries.
                    objPropertyBag.Properties.Blubber("iWidth").InitializeValues(_iWidth)
                Else
                    ' This branch reads objMenuItem's public members, not its fields. Any logic in
                    ' those members applies here but not in the branch above. The same entry can
                    ' therefore yield different values depending on which branch handles it.
                    objPropertyBag.Properties.Blubber("IDMenuItem").InitializeValues(objMenuItem.IDMenuItem)
                    objPropertyBag.Properties.Blubber("iName").InitializeValues(objMenuItem.iName)
                    objPropertyBag.Properties.Blubber("Title").InitializeValues(objMenuItem.Title)
                    objPropertyBag.Properties.Blubber("StartItemID").InitializeValues(objMenuItem.StartItemID)
                    objPropertyBag.Properties.Blubber("ParentItemID").InitializeValues(objMenuItem.ParentItemID)
                    objPropertyBag.Properties.Blubber("Sort").InitializeValues(objMenuItem.Sort)
                    objPropertyBag.Properties.Blubber("AppendVars").InitializeValues(objMenuItem.AppendVars)
                    objPropertyBag.Properties.Blubber("tabType").InitializeValues(objMenuItem.tabType)
                    objPropertyBag.Properties.Blubber("tabItemID").InitializeValues(objMenuItem.tabItemID)
                    objPropertyBag.Properties.Blubber("Selected").InitializeValues(objMenuItem.Selected)
                    objPropertyBag.Properties.Blubber("Internal").InitializeValues(objMenuItem.Internal)
                    objPropertyBag.Properties.Blubber("TabID").InitializeValues(objMenuItem.TabID)
                    objPropertyBag.Properties.Blubber("ElementsID").InitializeValues(objMenuItem.ElementsID)
                    objPropertyBag.Properties.Blubber("PortalID").InitializeValues(objMenuItem.PortalID)
                    objPropertyBag.Properties.Blubber("EnableCounts").InitializeValues(objMenuItem.EnableCounts)
                    objPropertyBag.Properties.Blubber("spCountType").InitializeValues(objMenuItem.spCountType)
                    objPropertyBag.Properties.Blubber("AuthorizedRoles").InitializeValues(objMenuItem.AuthorizedRoles)
                    objPropertyBag.Properties.Blubber("Release").InitializeValues(objMenuItem.Release)
                    objPropertyBag.Properties.Blubber("LastUpdated").InitializeValues(objMenuItem.LastUpdated)
                    objPropertyBag.Properties.Blubber("RequireLogin").InitializeValues(objMenuItem.RequireLogin)
                    objPropertyBag.Properties.Blubber("ShowTitle").InitializeValues(objMenuItem.ShowTitle)
                    objPropertyBag.Properties.Blubber("ShowImage").InitializeValues(objMenuItem.ShowImage)
                    objPropertyBag.Properties.Blubber("gChildSelectedCss").InitializeValues(objMenuItem.gChildSelectedCss)
                    objPropertyBag.Properties.Blubber("gExpandDirection").InitializeValues(objMenuItem.gExpandDirection)
                    objPropertyBag.Properties.Blubber("gExpandEffect").InitializeValues(objMenuItem.gExpandEffect)
                    objPropertyBag.Properties.Blubber("gExpandOffsetX").InitializeValues(objMenuItem.gExpandOffsetX)
                    objPropertyBag.Properties.Blubber("gExpandOffsetY").InitializeValues(objMenuItem.gExpandOffsetY)
                    objPropertyBag.Properties.Blubber("gOrientation").InitializeValues(objMenuItem.gOrientation)
                    objPropertyBag.Properties.Blubber("iChildExpandedCss").InitializeValues(objMenuItem.iChildExpandedCss)
                    objPropertyBag.Properties.Blubber("iChildExpandedImage").InitializeValues(objMenuItem.iChildExpandedImage)
                    objPropertyBag.Properties.Blubber("iChildExpandedLIcon").InitializeValues(objMenuItem.iChildExpandedLIcon)
                    objPropertyBag.Properties.Blubber("iChildExpandedRIcon").InitializeValues(objMenuItem.iChildExpandedRIcon)
                    objPropertyBag.Properties.Blubber("iChildSelectedCss").InitializeValues(objMenuItem.iChildSelectedCss)
                    objPropertyBag.Properties.Blubber("iChildSelectedCssDown").InitializeValues(objMenuItem.iChildSelectedCssDown)
                    objPropertyBag.Properties.Blubber("iChildSelectedCssOver").InitializeValues(objMenuItem.iChildSelectedCssOver)
                    objPropertyBag.Properties.Blubber("iChildSelectedImage").InitializeValues(objMenuItem.iChildSelectedImage)
                    objPropertyBag.Properties.Blubber("iChildSelectedImageDown").InitializeValues(objMenuItem.iChildSelectedImageDown)
                    objPropertyBag.Properties.Blubber("iChildSelectedImageOver").InitializeValues(objMenuItem.iChildSelectedImageOver)
                    objPropertyBag.Properties.Blubber("iChildRSelectedIcon").InitializeValues(objMenuItem.iChildRSelectedIcon)
                    objPropertyBag.Properties.Blubber("iChildRSelectedIconDown").InitializeValues(objMenuItem.iChildRSelectedIconDown)
                    objPropertyBag.Properties.Blubber("iChildRSelectedIconOver").InitializeValues(objMenuItem.iChildRSelectedIconOver)
                    objPropertyBag.Properties.Blubber("iChildLSelectedIcon").InitializeValues(objMenuItem.iChildLSelectedIcon)
                    objPropertyBag.Properties.Blubber("iChildLSelectedIconDown").InitializeValues(objMenuItem.iChildLSelectedIconDown)
                    objPropertyBag.Properties.Blubber("iChildLSelectedIconOver").InitializeValues(objMenuItem.iChildLSelectedIconOver)
                    objPropertyBag.Properties.Blubber("gCss").InitializeValues(objMenuItem.gCss)
                    objPropertyBag.Properties.Blubber("gHeight").InitializeValues(objMenuItem.gHeight)
                    objPropertyBag.Properties.Blubber("GroupID").InitializeValues(objMenuItem.GroupID)
                    objPropertyBag.Properties.Blubber("gItemSpacing").InitializeValues(objMenuItem.gItemSpacing)
                    objPropertyBag.Properties.Blubber("gSelectedCss").InitializeValues(objMenuItem.gSelectedCss)
                    objPropertyBag.Properties.Blubber("gWidth").InitializeValues(objMenuItem.gWidth)
                    objPropertyBag.Properties.Blubber("iAlt").InitializeValues(objMenuItem.iAlt)
                    objPropertyBag.Properties.Blubber("iCausesValidation").InitializeValues(objMenuItem.iCausesValidation)
                    objPropertyBag.Properties.Blubber("iClientSideOnClick").InitializeValues(objMenuItem.iClientSideOnClick)
                    objPropertyBag.Properties.Blubber("iCss").InitializeValues(objMenuItem.iCss)
                    objPropertyBag.Properties.Blubber("iCssDown").InitializeValues(objMenuItem.iCssDown)
                    objPropertyBag.Properties.Blubber("iCssOver").InitializeValues(objMenuItem.iCssOver)
                    objPropertyBag.Properties.Blubber("iHeight").InitializeValues(objMenuItem.iHeight)
                    objPropertyBag.Properties.Blubber("iID").InitializeValues(objMenuItem.iID)
                    objPropertyBag.Properties.Blubber("iImage").InitializeValues(objMenuItem.iImage)
                    objPropertyBag.Properties.Blubber("iImageDown").InitializeValues(objMenuItem.iImageDown)
                    objPropertyBag.Properties.Blubber("iImageOver").InitializeValues(objMenuItem.iImageOver)
                    objPropertyBag.Properties.Blubber("iIsDisabled").InitializeValues(objMenuItem.iIsDisabled)
                    objPropertyBag.Properties.Blubber("iItemType").InitializeValues(objMenuItem.iItemType)
                    objPropertyBag.Properties.Blubber("iShortCut").InitializeValues(objMenuItem.iShortCut)
                    objPropertyBag.Properties.Blubber("iLIcon").InitializeValues(objMenuItem.iLIcon)
                    objPropertyBag.Properties.Blubber("iLIconDown").InitializeValues(objMenuItem.iLIconDown)
                    objPropertyBag.Properties.Blubber("iLIconOver").InitializeValues(objMenuItem.iLIconOver)
                    objPropertyBag.Properties.Blubber("iLIconWidth").InitializeValues(objMenuItem.iLIconWidth)
                    objPropertyBag.Properties.Blubber("iLIconHeight").InitializeValues(objMenuItem.iLIconHeight)
                    objPropertyBag.Properties.Blubber("iRIcon").InitializeValues(objMenuItem.iRIcon)
                    objPropertyBag.Properties.Blubber("iRIconDown").InitializeValues(objMenuItem.iRIconDown)
                    objPropertyBag.Properties.Blubber("iRIconOver").InitializeValues(objMenuItem.iRIconOver)
                    objPropertyBag.Properties.Blubber("iRIconWidth").InitializeValues(objMenuItem.iRIconWidth)
                    objPropertyBag.Properties.Blubber("iRIconHeight").InitializeValues(objMenuItem.iRIconHeight)
                    objPropertyBag.Properties.Blubber("NoWrap").InitializeValues(objMenuItem.NoWrap)
                    objPropertyBag.Properties.Blubber("iSearchText").InitializeValues(objMenuItem.iSearchText)
                    objPropertyBag.Properties.Blubber("iSCss").InitializeValues(objMenuItem.iSCss)
                    objPropertyBag.Properties.Blubber("iSCssDown").InitializeValues(objMenuItem.iSCssDown)
                    objPropertyBag.Properties.Blubber("iSCssOver").InitializeValues(objMenuItem.iSCssOver)
                    objPropertyBag.Properties.Blubber("iSImage").InitializeValues(objMenuItem.iSImage)
                    objPropertyBag.Properties.Blubber("iSImageDown").InitializeValues(objMenuItem.iSImageDown)
                    objPropertyBag.Properties.Blubber("iSImageOver").InitializeValues(objMenuItem.iSImageOver)
                    objPropertyBag.Properties.Blubber("iSLIcon").InitializeValues(objMenuItem.iSLIcon)
                    objPropertyBag.Properties.Blubber("iSLIconDown").InitializeValues(objMenuItem.iSLIconDown)
                    objPropertyBag.Properties.Blubber("iSLIconOver").InitializeValues(objMenuItem.iSLIconOver)
                    objPropertyBag.Properties.Blubber("iSRIcon").InitializeValues(objMenuItem.iSRIcon)
                    objPropertyBag.Properties.Blubber("iSRIconDown").InitializeValues(objMenuItem.iSRIconDown)
                    objPropertyBag.Properties.Blubber("iSRIconOver").InitializeValues(objMenuItem.iSRIconOver)
                    objPropertyBag.Properties.Blubber("iTextAlign").InitializeValues(objMenuItem.iTextAlign)
                    objPropertyBag.Properties.Blubber("iURL").InitializeValues(objMenuItem.iURL)
                    objPropertyBag.Properties.Blubber("iURLTarget").InitializeValues(objMenuItem.iURLTarget)
                    ' This must stay in step with the key list of the branch above. Any key
                    ' present in only one branch is filled only when that branch runs.
                    objPropertyBag.Properties.Blubber("iWidth").InitializeValues(objMenuItem.iWidth)
                End If
            Catch ex As Exception
                ' Every exception raised in the Try ends here, whether from CreatePropertyBag, a
                ' key lookup, InitializeValues or a member read on objMenuItem. It is reported
                ' through the Exception Management Application Block's publisher and not rethrown.
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                ' This drops a bag whose entries were only partly filled when a lookup or
                ' InitializeValues call failed. Callers therefore get either a complete bag or
                ' Nothing, never a partial one. Failures surface to callers only as a Nothing
                ' result, so every caller has to test for it.
                objPropertyBag = Nothing
            End Try
            ' Holds the filled bag on success and Nothing after any exception. The early exit on a
            ' Nothing result from CreatePropertyBag returns before reaching this line.
            Return objPropertyBag
        End Function

    End Class

End Namespace
