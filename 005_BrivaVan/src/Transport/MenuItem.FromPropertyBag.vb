' Loads a MenuItem's settings from a PropertyBag. It reads each entry by its key name and copies
' it either into this instance's backing fields or, through the public properties, into another
' MenuItem passed by reference. The caller chooses the target in one of three ways. Passing no
' object fills the current instance. Passing an object fills that object. Passing no object with
' CreateIfNothing set creates a new MenuItem, fills it and hands it back through the ByRef
' parameter. A missing bag returns False at once. Any exception during the copy is published to
' the exception manager and also yields False, and whatever was assigned before the failure stays
' in place.
Imports System
Imports System.Reflection
Imports Microsoft.VisualBasic
Imports System.Xml.Serialization
Imports BrivaVan.Transport.Utils

Imports beldaVan.Transport
Imports beldaVan.Core
Imports beldaVan.Core.GenData
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Web

Namespace Transport

    Partial Public Class MenuItem

        Inherits beldaVan.Transport.Base
#Region " Property Bag Methods "

#Region " From PropertyBag "
        ' ******************************************************************************** '
        '                       Variables From PropertyBag Module
        ' ******************************************************************************** '
        Public Function FromPropertyBag(ByRef pbMenuItem As PropertyBag, Optional ByRef objMenuItem As MenuItem = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean

            ' Check For pbMenuItem - That would be weird
            If pbMenuItem Is Nothing Then Return False

            ' Starts as True and only the Catch block clears it. The result therefore reports
            ' whether every lookup and assignment below finished without throwing, not whether the
            ' values themselves were meaningful.
            Dim bRetVal As Boolean = True

            ' Object creation and every assignment sit inside this Try. An exception from a
            ' lookup, a conversion or a setter ends in the same False return instead of reaching
            ' the caller.
            Try

                ' Do We Need To create the objMenuItem ???
                If CreateIfNothing And objMenuItem Is Nothing Then objMenuItem = New MenuItem

                ' Import Values From The PropertyBag
                If objMenuItem Is Nothing Then
                    ' Set Class Variables To the Current Value From The PropertyBag
                    _IDMenuItem = pbMenuItem.Properties("IDMenuItem").Value
                    ' This branch runs only when no target object was supplied and CreateIfNothing
                    ' was False. Values go straight into the current instance's private fields, so
                    ' property setters are bypassed on this path. Each key string must match the
                    ' name the bag was filled with.
                    _iName = pbMenuItem.Properties("iName").Value
                    _Title = pbMenuItem.Properties("Title").Value
                    ' StartItemID and ParentItemID are read through RawValue and converted with
                    ' ToInt32, and so are tabItemID, TabID, ElementsID and PortalID further down.
                    ' IDMenuItem above and all the other entries take Value as it comes, and only
                    ' the assignment itself converts them.
                    _StartItemID = pbMenuItem.Properties("StartItemID").RawValue.ToInt32
                    _ParentItemID = pbMenuItem.Properties("ParentItemID").RawValue.ToInt32
                    ' From Sort onward the reads return to plain Value. Sort, AppendVars and
                    ' tabType are copied without any explicit conversion call.
                    _Sort = pbMenuItem.Properties("Sort").Value
                    _AppendVars = pbMenuItem.Properties("AppendVars").Value
                    _tabType = pbMenuItem.Properties("tabType").Value
                    ' tabItemID is the only entry in this stretch read through RawValue.ToInt32.
                    ' The property branch reads it the same way, so an instance filled either way
                    ' holds the same integer.
                    _tabItemID = pbMenuItem.Properties("tabItemID").RawValue.ToInt32
                    _Selected = pbMenuItem.Properties("Selected").Value
                    _Internal = pbMenuItem.Properties("Internal").Value
                    ' TabID, ElementsID and PortalID form the last run of integer-converted
                    ' entries. Every key after PortalID is read with Value.
                    _TabID = pbMenuItem.Properties("TabID").RawValue.ToInt32
                    _ElementsID = pbMenuItem.Properties("ElementsID").RawValue.ToInt32
                    _PortalID = pbMenuItem.Properties("PortalID").RawValue.ToInt32
                    ' EnableCounts and spCountType are separate entries. Nothing here checks one
                    ' against the other, so the bag alone decides their combination.
                    _EnableCounts = pbMenuItem.Properties("EnableCounts").Value
                    _spCountType = pbMenuItem.Properties("spCountType").Value
                    ' AuthorizedRoles, Release and LastUpdated are taken as the bag holds them. No
                    ' parsing or validation happens in this method, so a bad value only throws if
                    ' the field's type cannot accept it, and the method then returns False.
                    _AuthorizedRoles = pbMenuItem.Properties("AuthorizedRoles").Value
                    _Release = pbMenuItem.Properties("Release").Value
                    _LastUpdated = pbMenuItem.Properties("LastUpdated").Value
                    _RequireLogin = pbMenuItem.Properties("RequireLogin").Value
                    _ShowTitle = pbMenuItem.Properties("ShowTitle").Value
                    _ShowImage = pbMenuItem.Properties("ShowImage").Value
                    ' The keys from gChildSelectedCss to gOrientation are stored one per field
                    ' with no defaults applied. The bag's values replace whatever the fields held
                    ' before.
                    _gChildSelectedCss = pbMenuItem.Properties("gChildSelectedCss").Value
                    _gExpandDirection = pbMenuItem.Properties("gExpandDirection").Value
                    _gExpandEffect = pbMenuItem.Properties("gExpandEffect").Value
                    _gExpandOffsetX = pbMenuItem.Properties("gExpandOffsetX").Value
                    _gExpandOffsetY = pbMenuItem.Properties("gExpandOffsetY").Value
                    _gOrientation = pbMenuItem.Properties("gOrientation").Value
                    ' The iChild keys come in sets of plain, Down and Over variants, and each
                    ' variant is its own bag entry and field. Adding a new variant means a new key
                    ' read here and in the property branch below.
                    _iChildExpandedCss = pbMenuItem.Properties("iChildExpandedCss").Value
                    _iChildExpandedImage = pbMenuItem.Properties("iChildExpandedImage").Value
                    _iChildExpandedLIcon = pbMenuItem.Properties("iChildExpandedLIcon").Value
                    _iChildExpandedRIcon = pbMenuItem.Properties("iChildExpandedRIcon").Value
                    _iChildSelectedCss = pbMenuItem.Properties("iChildSelectedCss").Value
                    _iChildSelectedCssDown = pbMenuItem.Properties("iChildSelectedCssDown").Value
                    _iChildSelectedCssOver = pbMenuItem.Properties("iChildSelectedCssOver").Value
                    _iChildSelectedImage = pbMenuItem.Properties("iChildSelectedImage").Value
                    _iChildSelectedImageDown = pbMenuItem.Properties("iChildSelectedImageDown").Value
                    _iChildSelectedImageOver = pbMenuItem.Properties("iChildSelectedImageOver").Value
                    _iChildRSelectedIcon = pbMenuItem.Properties("iChildRSelectedIcon").Value
                    _iChildRSelectedIconDown = pbMenuItem.Properties("iChildRSelectedIconDown").Value
                    _iChildRSelectedIconOver = pbMenuItem.Properties("iChildRSelectedIconOver").Value
                    _iChildLSelectedIcon = pbMenuItem.Properties("iChildLSelectedIcon").Value
                    _iChildLSelectedIconDown = pbMenuItem.Properties("iChildLSelectedIconDown").Value
                    _iChildLSelectedIconOver = pbMenuItem.Properties("iChildLSelectedIconOver").Value
                    ' gCss through gWidth, with GroupID between gHeight and gItemSpacing, complete
                    ' the group settings read into this instance.
                    _gCss = pbMenuItem.Properties("gCss").Value
                    _gHeight = pbMenuItem.Properties("gHeight").Value
                    _GroupID = pbMenuItem.Properties("GroupID").Value
                    _gItemSpacing = pbMenuItem.Properties("gItemSpacing").Value
                    _gSelectedCss = pbMenuItem.Properties("gSelectedCss").Value
                    _gWidth = pbMenuItem.Properties("gWidth").Value
                    ' iAlt starts the item keys, which run through iWidth. Each is copied with one
                    ' Properties lookup and no conversion call.
                    _iAlt = pbMenuItem.Properties("iAlt").Value
                    _iCausesValidation = pbMenuItem.Properties("iCausesValidation").Value
                    _iClientSideOnClick = pbMenuItem.Properties("iClientSideOnClick").Value
                    _iCss = pbMenuItem.Properties("iCss").Value
                    _iCssDown = pbMenuItem.Properties("iCssDown").Value
                    _iCssOver = pbMenuItem.Properties("iCssOver").Value
                    _iHeight = pbMenuItem.Properties("iHeight").Value
                    _iID = pbMenuItem.Properties("iID").Value
                    _iImage = pbMenuItem.Properties("iImage").Value
                    _iImageDown = pbMenuItem.Properties("iImageDown").Value
                    _iImageOver = pbMenuItem.Properties("iImageOver").Value
                    _iIsDisabled = pbMenuItem.Properties("iIsDisabled").Value
                    _iItemType = pbMenuItem.Properties("iItemType").Value
                    _iShortCut = pbMenuItem.Properties("iShortCut").Value
                    ' Each side's icon entries are read as five consecutive keys: the image, its
                    ' Down and Over variants, then width and height. The left set comes first,
                    ' followed by the matching right set.
                    _iLIcon = pbMenuItem.Properties("iLIcon").Value
                    _iLIconDown = pbMenuItem.Properties("iLIconDown").Value
                    _iLIconOver = pbMenuItem.Properties("iLIconOver").Value
                    _iLIconWidth = pbMenuItem.Properties("iLIconWidth").Value
                    _iLIconHeight = pbMenuItem.Properties("iLIconHeight").Value
                    _iRIcon = pbMenuItem.Properties("iRIcon").Value
                    _iRIconDown = pbMenuItem.Properties("iRIconDown").Value
                    _iRIconOver = pbMenuItem.Properties("iRIconOver").Value
                    _iRIconWidth = pbMenuItem.Properties("iRIconWidth").Value
                    _iRIconHeight = pbMenuItem.Properties("iRIconHeight").Value
                    ' NoWrap sits among the item keys and follows the same pattern: one lookup,
                    ' one field, no conversion step.
                    _NoWrap = pbMenuItem.Properties("NoWrap").Value
                    _iSearchText = pbMenuItem.Properties("iSearchText").Value
                    ' The iS keys repeat the plain, Down and Over pattern for Css, Image, LIcon
                    ' and RIcon, giving twelve consecutive entries in a fixed order.
                    _iSCss = pbMenuItem.Properties("iSCss").Value
                    _iSCssDown = pbMenuItem.Properties("iSCssDown").Value
                    _iSCssOver = pbMenuItem.Properties("iSCssOver").Value
                    _iSImage = pbMenuItem.Properties("iSImage").Value
                    _iSImageDown = pbMenuItem.Properties("iSImageDown").Value
                    _iSImageOver = pbMenuItem.Properties("iSImageOver").Value
                    _iSLIcon = pbMenuItem.Properties("iSLIcon").Value
                    _iSLIconDown = pbMenuItem.Properties("iSLIconDown").Value
                    _iSLIconOver = pbMenuItem.Properties("iSLIconOver").Value
                    _iSRIcon = pbMenuItem.Properties("iSRIcon").Value
                    _iSRIconDown = pbMenuItem.Properties("iSRIconDown").Value
                    _iSRIconOver = pbMenuItem.Properties("iSRIconOver").Value
                    ' iTextAlign, iURL and iURLTarget are copied exactly as the bag supplies them;
                    ' this method performs no encoding or checking on them.
                    _iTextAlign = pbMenuItem.Properties("iTextAlign").Value
                    _iURL = pbMenuItem.Properties("iURL").Value
                    _iURLTarget = pbMenuItem.Properties("iURLTarget").Value
                    ' iWidth is the last key read into this instance. Control then leaves the If
                    ' and reaches the return value, which is still True if nothing above threw.
                    _iWidth = pbMenuItem.Properties("iWidth").Value
                Else
                    ' Set The Values in the Class from the PropertyBag
                    objMenuItem.IDMenuItem = pbMenuItem.Properties("IDMenuItem").Value
                    ' This branch fills either the object handed in or the one just created when
                    ' CreateIfNothing was set. It writes through public properties, so any setter
                    ' logic on MenuItem runs for each value. The current instance is left
                    ' untouched on this path. Because the parameter is ByRef, the caller's
                    ' variable points to the filled object afterwards.
                    objMenuItem.iName = pbMenuItem.Properties("iName").Value
                    objMenuItem.Title = pbMenuItem.Properties("Title").Value
                    ' Same conversions as the field branch: StartItemID and ParentItemID go
                    ' through RawValue.ToInt32, keeping the two targets consistent for a given
                    ' bag.
                    objMenuItem.StartItemID = pbMenuItem.Properties("StartItemID").RawValue.ToInt32
                    objMenuItem.ParentItemID = pbMenuItem.Properties("ParentItemID").RawValue.ToInt32
                    objMenuItem.Sort = pbMenuItem.Properties("Sort").Value
                    objMenuItem.AppendVars = pbMenuItem.Properties("AppendVars").Value
                    objMenuItem.tabType = pbMenuItem.Properties("tabType").Value
                    ' tabItemID again takes the integer conversion, mirroring the field branch
                    ' entry for entry.
                    objMenuItem.tabItemID = pbMenuItem.Properties("tabItemID").RawValue.ToInt32
                    objMenuItem.Selected = pbMenuItem.Properties("Selected").Value
                    objMenuItem.Internal = pbMenuItem.Properties("Internal").Value
                    ' TabID, ElementsID and PortalID are converted exactly as in the field branch.
                    ' For example, a bag whose PortalID raw value converts to 3 yields
                    ' objMenuItem.PortalID = 3 here and _PortalID = 3 on the other path.
                    objMenuItem.TabID = pbMenuItem.Properties("TabID").RawValue.ToInt32
                    objMenuItem.ElementsID = pbMenuItem.Properties("ElementsID").RawValue.ToInt32
                    objMenuItem.PortalID = pbMenuItem.Properties("PortalID").RawValue.ToInt32
                    objMenuItem.EnableCounts = pbMenuItem.Properties("EnableCounts").Value
                    objMenuItem.spCountType = pbMenuItem.Properties("spCountType").Value
                    objMenuItem.AuthorizedRoles = pbMenuItem.Properties("AuthorizedRoles").Value
                    objMenuItem.Release = pbMenuItem.Properties("Release").Value
                    ' LastUpdated is assigned through its property like the rest. If that setter
                    ' throws, the Catch below returns False and the properties set before it keep
                    ' their new values.
                    objMenuItem.LastUpdated = pbMenuItem.Properties("LastUpdated").Value
                    objMenuItem.RequireLogin = pbMenuItem.Properties("RequireLogin").Value
                    objMenuItem.ShowTitle = pbMenuItem.Properties("ShowTitle").Value
                    objMenuItem.ShowImage = pbMenuItem.Properties("ShowImage").Value
                    objMenuItem.gChildSelectedCss = pbMenuItem.Properties("gChildSelectedCss").Value
                    objMenuItem.gExpandDirection = pbMenuItem.Properties("gExpandDirection").Value
                    objMenuItem.gExpandEffect = pbMenuItem.Properties("gExpandEffect").Value
                    objMenuItem.gExpandOffsetX = pbMenuItem.Properties("gExpandOffsetX").Value
                    objMenuItem.gExpandOffsetY = pbMenuItem.Properties("gExpandOffsetY").Value
                    objMenuItem.gOrientation = pbMenuItem.Properties("gOrientation").Value
                    ' The child expanded and selected properties follow the same key order as the
                    ' field branch, so the two lists can be compared line by line when a key is
                    ' added or renamed.
                    objMenuItem.iChildExpandedCss = pbMenuItem.Properties("iChildExpandedCss").Value
                    objMenuItem.iChildExpandedImage = pbMenuItem.Properties("iChildExpandedImage").Value
                    objMenuItem.iChildExpandedLIcon = pbMenuItem.Properties("iChildExpandedLIcon").Value
                    objMenuItem.iChildExpandedRIcon = pbMenuItem.Properties("iChildExpandedRIcon").Value
                    objMenuItem.iChildSelectedCss = pbMenuItem.Properties("iChildSelectedCss").Value
                    objMenuItem.iChildSelectedCssDown = pbMenuItem.Properties("iChildSelectedCssDown").Value
                    objMenuItem.iChildSelectedCssOver = pbMenuItem.Properties("iChildSelectedCssOver").Value
                    objMenuItem.iChildSelectedImage = pbMenuItem.Properties("iChildSelectedImage").Value
                    objMenuItem.iChildSelectedImageDown = pbMenuItem.Properties("iChildSelectedImageDown").Value
                    objMenuItem.iChildSelectedImageOver = pbMenuItem.Properties("iChildSelectedImageOver").Value
                    objMenuItem.iChildRSelectedIcon = pbMenuItem.Properties("iChildRSelectedIcon").Value
                    objMenuItem.iChildRSelectedIconDown = pbMenuItem.Properties("iChildRSelectedIconDown").Value
                    objMenuItem.iChildRSelectedIconOver = pbMenuItem.Properties("iChildRSelectedIconOver").Value
                    objMenuItem.iChildLSelectedIcon = pbMenuItem.Properties("iChildLSelectedIcon").Value
                    objMenuItem.iChildLSelectedIconDown = pbMenuItem.Properties("iChildLSelectedIconDown").Value
                    objMenuItem.iChildLSelectedIconOver = pbMenuItem.Properties("iChildLSelectedIconOver").Value
                    objMenuItem.gCss = pbMenuItem.Properties("gCss").Value
                    objMenuItem.gHeight = pbMenuItem.Properties("gHeight").Value
                    objMenuItem.GroupID = pbMenuItem.Properties("GroupID").Value
                    objMenuItem.gItemSpacing = pbMenuItem.Properties("gItemSpacing").Value
                    objMenuItem.gSelectedCss = pbMenuItem.Properties("gSelectedCss").Value
                    objMenuItem.gWidth = pbMenuItem.Properties("gWidth").Value
                    objMenuItem.iAlt = pbMenuItem.Properties("iAlt").Value
                    objMenuItem.iCausesValidation = pbMenuItem.Properties("iCausesValidation").Value
                    objMenuItem.iClientSideOnClick = pbMenuItem.Properties("iClientSideOnClick").Value
                    objMenuItem.iCss = pbMenuItem.Properties("iCss").Value
                    objMenuItem.iCssDown = pbMenuItem.Properties("iCssDown").Value
                    objMenuItem.iCssOver = pbMenuItem.Properties("iCssOver").Value
                    objMenuItem.iHeight = pbMenuItem.Properties("iHeight").Value
                    objMenuItem.iID = pbMenuItem.Properties("iID").Value
                    objMenuItem.iImage = pbMenuItem.Properties("iImage").Value
                    objMenuItem.iImageDown = pbMenuItem.Properties("iImageDown").Value
                    objMenuItem.iImageOver = pbMenuItem.Properties("iImageOver").Value
                    objMenuItem.iIsDisabled = pbMenuItem.Properties("iIsDisabled").Value
                    objMenuItem.iItemType = pbMenuItem.Properties("iItemType").Value
                    objMenuItem.iShortCut = pbMenuItem.Properties("iShortCut").Value
                    ' Icon properties are set left side first, then right. Each side has its
                    ' image, Down, Over, width and height entries.
                    objMenuItem.iLIcon = pbMenuItem.Properties("iLIcon").Value
                    objMenuItem.iLIconDown = pbMenuItem.Properties("iLIconDown").Value
                    objMenuItem.iLIconOver = pbMenuItem.Properties("iLIconOver").Value
                    objMenuItem.iLIconWidth = pbMenuItem.Properties("iLIconWidth").Value
                    objMenuItem.iLIconHeight = pbMenuItem.Properties("iLIconHeight").Value
                    objMenuItem.iRIcon = pbMenuItem.Properties("iRIcon").Value
                    objMenuItem.iRIconDown = pbMenuItem.Properties("iRIconDown").Value
                    objMenuItem.iRIconOver = pbMenuItem.Properties("iRIconOver").Value
                    objMenuItem.iRIconWidth = pbMenuItem.Properties("iRIconWidth").Value
                    objMenuItem.iRIconHeight = pbMenuItem.Properties("iRIconHeight").Value
                    objMenuItem.NoWrap = pbMenuItem.Properties("NoWrap").Value
                    objMenuItem.iSearchText = pbMenuItem.Properties("iSearchText").Value
                    ' The twelve iS properties are assigned in the same Css, Image, LIcon, RIcon
                    ' order used in the field branch.
                    objMenuItem.iSCss = pbMenuItem.Properties("iSCss").Value
                    objMenuItem.iSCssDown = pbMenuItem.Properties("iSCssDown").Value
                    objMenuItem.iSCssOver = pbMenuItem.Properties("iSCssOver").Value
                    objMenuItem.iSImage = pbMenuItem.Properties("iSImage").Value
                    objMenuItem.iSImageDown = pbMenuItem.Properties("iSImageDown").Value
                    objMenuItem.iSImageOver = pbMenuItem.Properties("iSImageOver").Value
                    objMenuItem.iSLIcon = pbMenuItem.Properties("iSLIcon").Value
                    objMenuItem.iSLIconDown = pbMenuItem.Properties("iSLIconDown").Value
                    objMenuItem.iSLIconOver = pbMenuItem.Properties("iSLIconOver").Value
                    objMenuItem.iSRIcon = pbMenuItem.Properties("iSRIcon").Value
                    objMenuItem.iSRIconDown = pbMenuItem.Properties("iSRIconDown").Value
                    objMenuItem.iSRIconOver = pbMenuItem.Properties("iSRIconOver").Value
                    objMenuItem.iTextAlign = pbMenuItem.Properties("iTextAlign").Value
                    objMenuItem.iURL = pbMenuItem.Properties("iURL").Value
                    objMenuItem.iURLTarget = pbMenuItem.Properties("iURLTarget").Value
                    ' iWidth closes the property branch. The object now reflects the bag, and the
                    ' caller receives it through objMenuItem.
                    objMenuItem.iWidth = pbMenuItem.Properties("iWidth").Value
                End If
            Catch ex As Exception
                ' Trap All Errors and Publish to Exception Manager
                ExceptionManager.Publish(ex)
                ' Set the Return Value to False
                bRetVal = False
            End Try

            ' Returns True only when every step in the chosen branch finished. Returns False when
            ' the bag was missing, which returns earlier, or when any step threw. In that case the
            ' target may be partly filled, because no values are rolled back.
            Return bRetVal

        End Function

#End Region

#End Region


    End Class

End Namespace
