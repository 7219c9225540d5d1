' Copies the values held in a PropertyBag into a ToolItem, either into the instance the method is
' called on or into another ToolItem passed by reference. FromPropertyBag looks up each named
' entry in the bag's Properties collection and converts it, usually with CType on Value but with
' RawValue.ToInt32 for several ID fields, before assigning it. Any exception raised while reading
' or converting is published through ExceptionManager and turned into a False return. Values
' assigned before the failing entry keep their new values, so a False result can leave a partly
' updated object.
Imports beldaVan.Transport
Imports beldaVan.Core.Support
Imports System.Xml.Serialization
Imports beldaVan
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport
    Partial Public Class ToolItem
        Inherits beldaVan.Transport.Base
        ' Required

        'Optional

        Public Function FromPropertyBag(ByRef pbToolItem As PropertyBag, Optional ByRef objToolItem As ToolItem = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            ' A Nothing bag returns False at once, before the Try block, so nothing is published
            ' and neither the current instance nor objToolItem is touched.
            If pbToolItem Is Nothing Then Return False

            ' The flag starts True and only the Catch block clears it, so True means every lookup,
            ' conversion and assignment below ran without throwing.
            Dim bSuccess As Boolean = True
            ' The whole copy sits in one Try, so the first entry that throws stops every later
            ' assignment while the earlier ones stay in place.
            Try

                ' The test uses And rather than AndAlso, so both operands are evaluated, which
                ' does no harm for these two plain checks. Because objToolItem is ByRef, only a
                ' caller that passes its own variable gets the created instance back.
                If CreateIfNothing And objToolItem Is Nothing Then
                    ' The new instance is no longer Nothing, so the Else branch below fills it
                    ' rather than the current object.
                    objToolItem = New ToolItem
                End If
                ' The target is chosen here. For example, item.FromPropertyBag(bag) fills item's
                ' private fields directly, while item.FromPropertyBag(bag, other) fills other
                ' through its properties and leaves item unchanged.
                If objToolItem Is Nothing Then
                    ' we are going to use the class fields
                    _IDToolItem = CType(pbToolItem.Properties("IDToolItem").Value, Integer)
                    ' ToolBarID is read through RawValue.ToInt32, not CType on Value, and
                    ' tabItemID, TabID, ElementsID and PortalID do the same. Each key must use the
                    ' same conversion in both branches, or the two targets would end up with
                    ' different values for the same bag.
                    _ToolBarID = pbToolItem.Properties("ToolBarID").RawValue.ToInt32
                    ' CType of a Nothing Value to String stays Nothing, so string fields carry no
                    ' default of their own.
                    _iName = CType(pbToolItem.Properties("iName").Value, String)
                    _Title = CType(pbToolItem.Properties("Title").Value, String)
                    _iAlt = CType(pbToolItem.Properties("iAlt").Value, String)
                    ' CType to Integer uses Visual Basic conversion rules: a Nothing Value gives
                    ' 0, the string "12" gives 12, and "abc" throws InvalidCastException, which
                    ' ends the copy with a False result.
                    _Sort = CType(pbToolItem.Properties("Sort").Value, Integer)
                    _AppendVars = CType(pbToolItem.Properties("AppendVars").Value, String)
                    _tabType = CType(pbToolItem.Properties("tabType").Value, Integer)
                    _tabItemID = pbToolItem.Properties("tabItemID").RawValue.ToInt32
                    _Selected = CType(pbToolItem.Properties("Selected").Value, Integer)
                    ' CType to Boolean maps a numeric Value by zero test (0 gives False, 1 gives
                    ' True) and parses the strings "True" and "False". Any other string throws.
                    _Internal = CType(pbToolItem.Properties("Internal").Value, Boolean)
                    _TabID = pbToolItem.Properties("TabID").RawValue.ToInt32
                    _ElementsID = pbToolItem.Properties("ElementsID").RawValue.ToInt32
                    _PortalID = pbToolItem.Properties("PortalID").RawValue.ToInt32
                    _EnableCounts = CType(pbToolItem.Properties("EnableCounts").Value, Integer)
                    _spCountType = CType(pbToolItem.Properties("spCountType").Value, String)
                    _AuthorizedRoles = CType(pbToolItem.Properties("AuthorizedRoles").Value, String)
                    _RequireLogin = CType(pbToolItem.Properties("RequireLogin").Value, Integer)
                    _Release = CType(pbToolItem.Properties("Release").Value, Integer)
                    ' A Nothing Value converts to the default Date, so LastUpdated is never left
                    ' Nothing. A string Value must parse as a date or the copy fails here.
                    _LastUpdated = CType(pbToolItem.Properties("LastUpdated").Value, Date)
                    _iURL = CType(pbToolItem.Properties("iURL").Value, String)
                    _ShowTitle = CType(pbToolItem.Properties("ShowTitle").Value, Boolean)
                    _ShowImage = CType(pbToolItem.Properties("ShowImage").Value, Boolean)
                    _gCss = CType(pbToolItem.Properties("gCss").Value, String)
                    ' Sizes such as gHeight, gWidth, iHeight and iWidth are kept as strings, while
                    ' spacing and icon dimensions are converted to Integer, so the bag entries
                    ' must hold values that fit each conversion.
                    _gHeight = CType(pbToolItem.Properties("gHeight").Value, String)
                    _gItemSpacing = CType(pbToolItem.Properties("gItemSpacing").Value, Integer)
                    _gSelectedCss = CType(pbToolItem.Properties("gSelectedCss").Value, String)
                    _gWidth = CType(pbToolItem.Properties("gWidth").Value, String)
                    _iCausesValidation = CType(pbToolItem.Properties("iCausesValidation").Value, Boolean)
                    _iClientSideOnClick = CType(pbToolItem.Properties("iClientSideOnClick").Value, String)
                    _iCssDown = CType(pbToolItem.Properties("iCssDown").Value, String)
                    _iCssOver = CType(pbToolItem.Properties("iCssOver").Value, String)
                    _iHeight = CType(pbToolItem.Properties("iHeight").Value, String)
                    _GroupID = CType(pbToolItem.Properties("GroupID").Value, String)
                    _iID = CType(pbToolItem.Properties("iID").Value, String)
                    _iImage = CType(pbToolItem.Properties("iImage").Value, String)
                    _iImageDown = CType(pbToolItem.Properties("iImageDown").Value, String)
                    _iImageOver = CType(pbToolItem.Properties("iImageOver").Value, String)
                    _iIsDisabled = CType(pbToolItem.Properties("iIsDisabled").Value, Boolean)
                    _iItemType = CType(pbToolItem.Properties("iItemType").Value, Integer)
                    _iShortCut = CType(pbToolItem.Properties("iShortCut").Value, String)
                    _iLIcon = CType(pbToolItem.Properties("iLIcon").Value, String)
                    _iLIconDown = CType(pbToolItem.Properties("iLIconDown").Value, String)
                    _iLIconOver = CType(pbToolItem.Properties("iLIconOver").Value, String)
                    ' A fractional Value converts to Integer with banker's rounding, for example
                    ' 16.5 gives 16 and 17.5 gives 18, which can shift icon sizes by one.
                    _iLIconWidth = CType(pbToolItem.Properties("iLIconWidth").Value, Integer)
                    _iLIconHeight = CType(pbToolItem.Properties("iLIconHeight").Value, Integer)
                    _iRIcon = CType(pbToolItem.Properties("iRIcon").Value, String)
                    _iRIconDown = CType(pbToolItem.Properties("iRIconDown").Value, String)
                    _iRIconOver = CType(pbToolItem.Properties("iRIconOver").Value, String)
                    _iRIconWidth = CType(pbToolItem.Properties("iRIconWidth").Value, Integer)
                    _iRIconHeight = CType(pbToolItem.Properties("iRIconHeight").Value, Integer)
                    _NoWrap = CType(pbToolItem.Properties("NoWrap").Value, Boolean)
                    _iSearchText = CType(pbToolItem.Properties("iSearchText").Value, String)
                    _iSCssDown = CType(pbToolItem.Properties("iSCssDown").Value, String)
                    _iSCssOver = CType(pbToolItem.Properties("iSCssOver").Value, String)
                    _iSImage = CType(pbToolItem.Properties("iSImage").Value, String)
                    _iSImageDown = CType(pbToolItem.Properties("iSImageDown").Value, String)
                    _iSImageOver = CType(pbToolItem.Properties("iSImageOver").Value, String)
                    _iSLIcon = CType(pbToolItem.Properties("iSLIcon").Value, String)
                    _iSLIconDown = CType(pbToolItem.Properties("iSLIconDown").Value, String)
                    _iSLIconOver = CType(pbToolItem.Properties("iSLIconOver").Value, String)
                    _iSRIcon = CType(pbToolItem.Properties("iSRIcon").Value, String)
                    _iSRIconDown = CType(pbToolItem.Properties("iSRIconDown").Value, String)
                    _iSRIconOver = CType(pbToolItem.Properties("iSRIconOver").Value, String)
                    _iURLTarget = CType(pbToolItem.Properties("iURLTarget").Value, String)
                    _iCss = CType(pbToolItem.Properties("iCss").Value, String)
                    _iSCss = CType(pbToolItem.Properties("iSCss").Value, String)
                    _iTextAlign = CType(pbToolItem.Properties("iTextAlign").Value, Integer)
                    ' This is the last field of the field branch. An exception anywhere above
                    ' leaves every field from the failing entry down to this one unchanged.
                    _iWidth = CType(pbToolItem.Properties("iWidth").Value, String)
                Else
                    'objToolItem was created use it ...
                    objToolItem.IDToolItem = CType(pbToolItem.Properties("IDToolItem").Value, Integer)
                    ' This branch assigns through public properties rather than backing fields, so
                    ' each value passes through the property's setter on objToolItem. The key, the
                    ' conversion and the order of entries mirror the field branch one for one.
                    objToolItem.ToolBarID = pbToolItem.Properties("ToolBarID").RawValue.ToInt32
                    objToolItem.iName = CType(pbToolItem.Properties("iName").Value, String)
                    objToolItem.Title = CType(pbToolItem.Properties("Title").Value, String)
                    objToolItem.iAlt = CType(pbToolItem.Properties("iAlt").Value, String)
                    objToolItem.Sort = CType(pbToolItem.Properties("Sort").Value, Integer)
                    objToolItem.AppendVars = CType(pbToolItem.Properties("AppendVars").Value, String)
                    objToolItem.tabType = CType(pbToolItem.Properties("tabType").Value, Integer)
                    ' As in the field branch, tabItemID uses RawValue.ToInt32 while tabType just
                    ' above uses CType on Value. Keep the two branches matched when adding or
                    ' changing a key.
                    objToolItem.tabItemID = pbToolItem.Properties("tabItemID").RawValue.ToInt32
                    objToolItem.Selected = CType(pbToolItem.Properties("Selected").Value, Integer)
                    objToolItem.Internal = CType(pbToolItem.Properties("Internal").Value, Boolean)
                    objToolItem.TabID = pbToolItem.Properties("TabID").RawValue.ToInt32
                    objToolItem.ElementsID = pbToolItem.Properties("ElementsID").RawValue.ToInt32
                    objToolItem.PortalID = pbToolItem.Properties("PortalID").RawValue.ToInt32
                    objToolItem.EnableCounts = CType(pbToolItem.Properties("EnableCounts").Value, Integer)
                    objToolItem.spCountType = CType(pbToolItem.Properties("spCountType").Value, String)
                    objToolItem.AuthorizedRoles = CType(pbToolItem.Properties("AuthorizedRoles").Value, String)
                    objToolItem.RequireLogin = CType(pbToolItem.Properties("RequireLogin").Value, Integer)
                    objToolItem.Release = CType(pbToolItem.Properties("Release").Value, Integer)
                    ' Same Date conversion as the field branch: a Nothing Value becomes the
                    ' default Date on objToolItem.
                    objToolItem.LastUpdated = CType(pbToolItem.Properties("LastUpdated").Value, Date)
                    objToolItem.iURL = CType(pbToolItem.Properties("iURL").Value, String)
                    objToolItem.ShowTitle = CType(pbToolItem.Properties("ShowTitle").Value, Boolean)
                    objToolItem.ShowImage = CType(pbToolItem.Properties("ShowImage").Value, Boolean)
                    objToolItem.gCss = CType(pbToolItem.Properties("gCss").Value, String)
                    objToolItem.gHeight = CType(pbToolItem.Properties("gHeight").Value, String)
                    objToolItem.gItemSpacing = CType(pbToolItem.Properties("gItemSpacing").Value, Integer)
                    objToolItem.gSelectedCss = CType(pbToolItem.Properties("gSelectedCss").Value, String)
                    objToolItem.gWidth = CType(pbToolItem.Properties("gWidth").Value, String)
                    objToolItem.iCausesValidation = CType(pbToolItem.Properties("iCausesValidation").Value, Boolean)
                    objToolItem.iClientSideOnClick = CType(pbToolItem.Properties("iClientSideOnClick").Value, String)
                    objToolItem.iCssDown = CType(pbToolItem.Properties("iCssDown").Value, String)
                    objToolItem.iCssOver = CType(pbToolItem.Properties("iCssOver").Value, String)
                    objToolItem.iHeight = CType(pbToolItem.Properties("iHeight").Value, String)
                    objToolItem.GroupID = CType(pbToolItem.Properties("GroupID").Value, String)
                    objToolItem.iID = CType(pbToolItem.Properties("iID").Value, String)
                    objToolItem.iImage = CType(pbToolItem.Properties("iImage").Value, String)
                    objToolItem.iImageDown = CType(pbToolItem.Properties("iImageDown").Value, String)
                    objToolItem.iImageOver = CType(pbToolItem.Properties("iImageOver").Value, String)
                    objToolItem.iIsDisabled = CType(pbToolItem.Properties("iIsDisabled").Value, Boolean)
                    objToolItem.iItemType = CType(pbToolItem.Properties("iItemType").Value, Integer)
                    objToolItem.iShortCut = CType(pbToolItem.Properties("iShortCut").Value, String)
                    objToolItem.iLIcon = CType(pbToolItem.Properties("iLIcon").Value, String)
                    objToolItem.iLIconDown = CType(pbToolItem.Properties("iLIconDown").Value, String)
                    objToolItem.iLIconOver = CType(pbToolItem.Properties("iLIconOver").Value, String)
                    ' Icon width and height follow the same Integer rounding as the field branch,
                    ' so 16.5 becomes 16 here as well.
                    objToolItem.iLIconWidth = CType(pbToolItem.Properties("iLIconWidth").Value, Integer)
                    objToolItem.iLIconHeight = CType(pbToolItem.Properties("iLIconHeight").Value, Integer)
                    objToolItem.iRIcon = CType(pbToolItem.Properties("iRIcon").Value, String)
                    objToolItem.iRIconDown = CType(pbToolItem.Properties("iRIconDown").Value, String)
                    objToolItem.iRIconOver = CType(pbToolItem.Properties("iRIconOver").Value, String)
                    objToolItem.iRIconWidth = CType(pbToolItem.Properties("iRIconWidth").Value, Integer)
                    objToolItem.iRIconHeight = CType(pbToolItem.Properties("iRIconHeight").Value, Integer)
                    objToolItem.NoWrap = CType(pbToolItem.Properties("NoWrap").Value, Boolean)
                    objToolItem.iSearchText = CType(pbToolItem.Properties("iSearchText").Value, String)
                    objToolItem.iSCssDown = CType(pbToolItem.Properties("iSCssDown").Value, String)
                    objToolItem.iSCssOver = CType(pbToolItem.Properties("iSCssOver").Value, String)
                    objToolItem.iSImage = CType(pbToolItem.Properties("iSImage").Value, String)
                    objToolItem.iSImageDown = CType(pbToolItem.Properties("iSImageDown").Value, String)
                    objToolItem.iSImageOver = CType(pbToolItem.Properties("iSImageOver").Value, String)
                    objToolItem.iSLIcon = CType(pbToolItem.Properties("iSLIcon").Value, String)
                    objToolItem.iSLIconDown = CType(pbToolItem.Properties("iSLIconDown").Value, String)
                    objToolItem.iSLIconOver = CType(pbToolItem.Properties("iSLIconOver").Value, String)
                    objToolItem.iSRIcon = CType(pbToolItem.Properties("iSRIcon").Value, String)
                    objToolItem.iSRIconDown = CType(pbToolItem.Properties("iSRIconDown").Value, String)
                    objToolItem.iSRIconOver = CType(pbToolItem.Properties("iSRIconOver").Value, String)
                    objToolItem.iURLTarget = CType(pbToolItem.Properties("iURLTarget").Value, String)
                    objToolItem.iCss = CType(pbToolItem.Properties("iCss").Value, String)
                    objToolItem.iSCss = CType(pbToolItem.Properties("iSCss").Value, String)
                    objToolItem.iTextAlign = CType(pbToolItem.Properties("iTextAlign").Value, Integer)
                    ' This is the last assignment for a passed or created object. A failure
                    ' earlier leaves its remaining properties at whatever values they already
                    ' held.
                    objToolItem.iWidth = CType(pbToolItem.Properties("iWidth").Value, String)
                End If

            Catch ex As Exception
                'an error happened just return false
                ExceptionManager.Publish(ex)
                ' The exception is published and then swallowed, not rethrown, so the caller only
                ' sees False and must consult the published record to learn which entry failed.
                bSuccess = False
            End Try

            ' True is returned only when the Try block finished. The object a caller passed, or
            ' the new one created for it, may still be partly filled after a False result.
            Return bSuccess
        End Function


    End Class


End Namespace
