Imports Microsoft.ApplicationBlocks.ExceptionManagement
Namespace Transport
Partial Public Class ToolSubItem
    Inherits beldaVan.Transport.Base
    Implements IConvertible

#Region "Declarations"

#End Region

    ''' <summary>
    ''' Fills a sub-entry from a property bag, either this instance or the one passed in
    ''' objToolSubItem, and returns True only if every key was read and assigned. A failure is
    ''' published and reported as False rather than thrown, so callers must check the result. There
    ''' is no rollback: if the 20th key fails, the first 19 values are already written and the rest
    ''' keep their old values.
    ''' </summary>
    Public Function FromPropertyBag(ByRef pbToolSubItem As beldaVan.Core.Support.PropertyBag, Optional ByRef objToolSubItem As ToolSubItem = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
        ' A missing bag is reported as a plain False and is not published, unlike failures inside
        ' the Try.
        If pbToolSubItem Is Nothing Then Return False
        Dim blnReturn As Boolean = True
        Try
            ' Because objToolSubItem is ByRef, the new instance created here is handed back to the
            ' caller. Only then does the Else branch below fill it, leaving this instance
            ' untouched.
            If CreateIfNothing = True And objToolSubItem Is Nothing Then
                objToolSubItem = New ToolSubItem
            End If
            ' With no target and CreateIfNothing False, the values go into this instance's own
            ' fields.
            If objToolSubItem Is Nothing Then
				' The fields are written directly, so any logic in the matching property setters
				' does not run on this path. The two branches read the same keys in the same order
				' and must be kept in step when a key is added or renamed.
				_IDToolSubItem = pbToolSubItem.Properties.Blubber("IDToolSubItem").Value
				' The ID keys ToolItemID, tabItemID, TabID, ElementsID and PortalID go through
				' RawValue.ToInt32 in both branches. The other keys take Value and rely on
				' implicit conversion to the field's type, so a value that cannot convert raises
				' an exception that ends up in the Catch.
				_ToolItemID = pbToolSubItem.Properties.Blubber("ToolItemID").RawValue.ToInt32
				_iName = pbToolSubItem.Properties.Blubber("iName").Value
				_Title = pbToolSubItem.Properties.Blubber("Title").Value
				_iAlt = pbToolSubItem.Properties.Blubber("iAlt").Value
				_Sort = pbToolSubItem.Properties.Blubber("Sort").Value
				_AppendVars = pbToolSubItem.Properties.Blubber("AppendVars").Value
				_tabType = pbToolSubItem.Properties.Blubber("tabType").Value
				_tabItemID = pbToolSubItem.Properties.Blubber("tabItemID").RawValue.ToInt32
				_Selected = pbToolSubItem.Properties.Blubber("Selected").Value
				_Internal = pbToolSubItem.Properties.Blubber("Internal").Value
				_TabID = pbToolSubItem.Properties.Blubber("TabID").RawValue.ToInt32
				_ElementsID = pbToolSubItem.Properties.Blubber("ElementsID").RawValue.ToInt32
				_PortalID = pbToolSubItem.Properties.Blubber("PortalID").RawValue.ToInt32
				_EnableCounts = pbToolSubItem.Properties.Blubber("EnableCounts").Value
				_spCountType = pbToolSubItem.Properties.Blubber("spCountType").Value
				_AuthorizedRoles = pbToolSubItem.Properties.Blubber("AuthorizedRoles").Value
				_RequireLogin = pbToolSubItem.Properties.Blubber("RequireLogin").Value
				_Release = pbToolSubItem.Properties.Blubber("Release").Value
				' A LastUpdated value that cannot be converted to DateTime raises an exception and
				' stops the fill here. Every field after it keeps its previous value.
				_LastUpdated = pbToolSubItem.Properties.Blubber("LastUpdated").Value
				_iURL = pbToolSubItem.Properties.Blubber("iURL").Value
				_ShowTitle = pbToolSubItem.Properties.Blubber("ShowTitle").Value
				_ShowImage = pbToolSubItem.Properties.Blubber("ShowImage").Value
				_iCausesValidation = pbToolSubItem.Properties.Blubber("iCausesValidation").Value
				_iClientSideOnClick = pbToolSubItem.Properties.Blubber("iClientSideOnClick").Value
				_iCssDown = pbToolSubItem.Properties.Blubber("iCssDown").Value
				_iCssOver = pbToolSubItem.Properties.Blubber("iCssOver").Value
				_iHeight = pbToolSubItem.Properties.Blubber("iHeight").Value
				_iID = pbToolSubItem.Properties.Blubber("iID").Value
				_iImage = pbToolSubItem.Properties.Blubber("iImage").Value
				_iImageDown = pbToolSubItem.Properties.Blubber("iImageDown").Value
				_iImageOver = pbToolSubItem.Properties.Blubber("iImageOver").Value
				_iIsDisabled = pbToolSubItem.Properties.Blubber("iIsDisabled").Value
				_iItemType = pbToolSubItem.Properties.Blubber("iItemType").Value
				_iShortCut = pbToolSubItem.Properties.Blubber("iShortCut").Value
				_iLIcon = pbToolSubItem.Properties.Blubber("iLIcon").Value
				_iLIconDown = pbToolSubItem.Properties.Blubber("iLIconDown").Value
				_iLIconOver = pbToolSubItem.Properties.Blubber("iLIconOver").Value
				_iLIconWidth = pbToolSubItem.Properties.Blubber("iLIconWidth").Value
				_iLIconHeight = pbToolSubItem.Properties.Blubber("iLIconHeight").Value
				_iRIcon = pbToolSubItem.Properties.Blubber("iRIcon").Value
				_iRIconDown = pbToolSubItem.Properties.Blubber("iRIconDown").Value
				_iRIconOver = pbToolSubItem.Properties.Blubber("iRIconOver").Value
				_iRIconWidth = pbToolSubItem.Properties.Blubber("iRIconWidth").Value
				_iRIconHeight = pbToolSubItem.Properties.Blubber("iRIconHeight").Value
				_NoWrap = pbToolSubItem.Properties.Blubber("NoWrap").Value
				_iSearchText = pbToolSubItem.Properties.Blubber("iSearchText").Value
				_iSCssDown = pbToolSubItem.Properties.Blubber("iSCssDown").Value
				_iSCssOver = pbToolSubItem.Properties.Blubber("iSCssOver").Value
				_iSImage = pbToolSubItem.Properties.Blubber("iSImage").Value
				_iSImageDown = pbToolSubItem.Properties.Blubber("iSImageDown").Value
				_iSImageOver = pbToolSubItem.Properties.Blubber("iSImageOver").Value
				_iSLIcon = pbToolSubItem.Properties.Blubber("iSLIcon").Value
				_iSLIconDown = pbToolSubItem.Properties.Blubber("iSLIconDown").Value
				_iSLIconOver = pbToolSubItem.Properties.Blubber("iSLIconOver").Value
				_iSRIcon = pbToolSubItem.Properties.Blubber("iSRIcon").Value
				_iSRIconDown = pbToolSubItem.Properties.Blubber("iSRIconDown").Value
				_iSRIconOver = pbToolSubItem.Properties.Blubber("iSRIconOver").Value
				_iURLTarget = pbToolSubItem.Properties.Blubber("iURLTarget").Value
				_iCss = pbToolSubItem.Properties.Blubber("iCss").Value
				_iSCss = pbToolSubItem.Properties.Blubber("iSCss").Value
				_iTextAlign = pbToolSubItem.Properties.Blubber("iTextAlign").Value
				_iWidth = pbToolSubItem.Properties.Blubber("iWidth").Value
            Else
				' The target is filled through its public properties instead of its fields, so
				' each value passes through that object's setters.
				objToolSubItem.IDToolSubItem = pbToolSubItem.Properties.Blubber("IDToolSubItem").Value
				' This uses the same RawValue.ToInt32 read as the field branch, so both paths
				' convert the IDs the same way.
				objToolSubItem.ToolItemID = pbToolSubItem.Properties.Blubber("ToolItemID").RawValue.ToInt32
				objToolSubItem.iName = pbToolSubItem.Properties.Blubber("iName").Value
				objToolSubItem.Title = pbToolSubItem.Properties.Blubber("Title").Value
				objToolSubItem.iAlt = pbToolSubItem.Properties.Blubber("iAlt").Value
				objToolSubItem.Sort = pbToolSubItem.Properties.Blubber("Sort").Value
				objToolSubItem.AppendVars = pbToolSubItem.Properties.Blubber("AppendVars").Value
				objToolSubItem.tabType = pbToolSubItem.Properties.Blubber("tabType").Value
				objToolSubItem.tabItemID = pbToolSubItem.Properties.Blubber("tabItemID").RawValue.ToInt32
				objToolSubItem.Selected = pbToolSubItem.Properties.Blubber("Selected").Value
				objToolSubItem.Internal = pbToolSubItem.Properties.Blubber("Internal").Value
				objToolSubItem.TabID = pbToolSubItem.Properties.Blubber("TabID").RawValue.ToInt32
				objToolSubItem.ElementsID = pbToolSubItem.Properties.Blubber("ElementsID").RawValue.ToInt32
				objToolSubItem.PortalID = pbToolSubItem.Properties.Blubber("PortalID").RawValue.ToInt32
				objToolSubItem.EnableCounts = pbToolSubItem.Properties.Blubber("EnableCounts").Value
				objToolSubItem.spCountType = pbToolSubItem.Properties.Blubber("spCountType").Value
				objToolSubItem.AuthorizedRoles = pbToolSubItem.Properties.Blubber("AuthorizedRoles").Value
				objToolSubItem.RequireLogin = pbToolSubItem.Properties.Blubber("RequireLogin").Value
				objToolSubItem.Release = pbToolSubItem.Properties.Blubber("Release").Value
				objToolSubItem.LastUpdated = pbToolSubItem.Properties.Blubber("LastUpdated").Value
				objToolSubItem.iURL = pbToolSubItem.Properties.Blubber("iURL").Value
				objToolSubItem.ShowTitle = pbToolSubItem.Properties.Blubber("ShowTitle").Value
				objToolSubItem.ShowImage = pbToolSubItem.Properties.Blubber("ShowImage").Value
				objToolSubItem.iCausesValidation = pbToolSubItem.Properties.Blubber("iCausesValidation").Value
				objToolSubItem.iClientSideOnClick = pbToolSubItem.Properties.Blubber("iClientSideOnClick").Value
				objToolSubItem.iCssDown = pbToolSubItem.Properties.Blubber("iCssDown").Value
				objToolSubItem.iCssOver = pbToolSubItem.Properties.Blubber("iCssOver").Value
				objToolSubItem.iHeight = pbToolSubItem.Properties.Blubber("iHeight").Value
				objToolSubItem.iID = pbToolSubItem.Properties.Blubber("iID").Value
				objToolSubItem.iImage = pbToolSubItem.Properties.Blubber("iImage").Value
				objToolSubItem.iImageDown = pbToolSubItem.Properties.Blubber("iImageDown").Value
				objToolSubItem.iImageOver = pbToolSubItem.Properties.Blubber("iImageOver").Value
				objToolSubItem.iIsDisabled = pbToolSubItem.Properties.Blubber("iIsDisabled").Value
				objToolSubItem.iItemType = pbToolSubItem.Properties.Blubber("iItemType").Value
				objToolSubItem.iShortCut = pbToolSubItem.Properties.Blubber("iShortCut").Value
				objToolSubItem.iLIcon = pbToolSubItem.Properties.Blubber("iLIcon").Value
				objToolSubItem.iLIconDown = pbToolSubItem.Properties.Blubber("iLIconDown").Value
				objToolSubItem.iLIconOver = pbToolSubItem.Properties.Blubber("iLIconOver").Value
				objToolSubItem.iLIconWidth = pbToolSubItem.Properties.Blubber("iLIconWidth").Value
				objToolSubItem.iLIconHeight = pbToolSubItem.Properties.Blubber("iLIconHeight").Value
				objToolSubItem.iRIcon = pbToolSubItem.Properties.Blubber("iRIcon").Value
				objToolSubItem.iRIconDown = pbToolSubItem.Properties.Blubber("iRIconDown").Value
				objToolSubItem.iRIconOver = pbToolSubItem.Properties.Blubber("iRIconOver").Value
				objToolSubItem.iRIconWidth = pbToolSubItem.Properties.Blubber("iRIconWidth").Value
				objToolSubItem.iRIconHeight = pbToolSubItem.Properties.Blubber("iRIconHeight").Value
				objToolSubItem.NoWrap = pbToolSubItem.Properties.Blubber("NoWrap").Value
				objToolSubItem.iSearchText = pbToolSubItem.Properties.Blubber("iSearchText").Value
				objToolSubItem.iSCssDown = pbToolSubItem.Properties.Blubber("iSCssDown").Value
				objToolSubItem.iSCssOver = pbToolSubItem.Properties.Blubber("iSCssOver").Value
				objToolSubItem.iSImage = pbToolSubItem.Properties.Blubber("iSImage").Value
				objToolSubItem.iSImageDown = pbToolSubItem.Properties.Blubber("iSImageDown").Value
				objToolSubItem.iSImageOver = pbToolSubItem.Properties.Blubber("iSImageOver").Value
				objToolSubItem.iSLIcon = pbToolSubItem.Properties.Blubber("iSLIcon").Value
				objToolSubItem.iSLIconDown = pbToolSubItem.Properties.Blubber("iSLIconDown").Value
				objToolSubItem.iSLIconOver = pbToolSubItem.Properties.Blubber("iSLIconOver").Value
				objToolSubItem.iSRIcon = pbToolSubItem.Properties.Blubber("iSRIcon").Value
				objToolSubItem.iSRIconDown = pbToolSubItem.Properties.Blubber("iSRIconDown").Value
				objToolSubItem.iSRIconOver = pbToolSubItem.Properties.Blubber("iSRIconOver").Value
				objToolSubItem.iURLTarget = pbToolSubItem.Properties.Blubber("iURLTarget").Value
				objToolSubItem.iCss = pbToolSubItem.Properties.Blubber("iCss").Value
				objToolSubItem.iSCss = pbToolSubItem.Properties.Blubber("iSCss").Value
				objToolSubItem.iTextAlign = pbToolSubItem.Properties.Blubber("iTextAlign").Value
				objToolSubItem.iWidth = pbToolSubItem.Properties.Blubber("iWidth").Value
            End If
        Catch ex As Exception
            ' The exception is published through the Exception Management Application Block and
            ' not rethrown. The stack trace reaches only the configured publishers, and the caller
            ' sees only False.
            ExceptionManager.Publish(ex)
            ' Any value assigned before the failing key stays in place, so a False result can
            ' leave a partly filled object.
            blnReturn = False
        End Try
        Return blnReturn
    End Function

End Class
End Namespace
