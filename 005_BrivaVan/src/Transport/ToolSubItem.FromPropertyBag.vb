' Copies a ToolSubItem's stored values out of a PropertyBag. The values go either into this
' instance's own backing fields or into another ToolSubItem through its public properties. Each
' value is looked up by key in the bag's Properties collection. The five ID values ToolItemID,
' tabItemID, TabID, ElementsID and PortalID are read through RawValue.ToInt32, and every other
' value is taken from Value. Any exception during the copy is published through ExceptionManager
' and reported to the caller as a False result instead of being rethrown.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Namespace Transport
Partial Public Class ToolSubItem
    Inherits beldaVan.Transport.Base
    Implements IConvertible

#Region "Declarations"

#End Region

    ''' <summary>
    ''' Returns True only when every key was read and assigned without an exception. objToolSubItem
    ''' is passed ByRef, so an instance created here is handed back to the caller. Example: with
    ''' CreateIfNothing True and no target, a new ToolSubItem is built, filled and returned through
    ''' the argument, and this instance is left unchanged. With CreateIfNothing False and no target,
    ''' this instance itself is filled.
    ''' </summary>
    Public Function FromPropertyBag(ByRef pbToolSubItem As beldaVan.Core.Support.PropertyBag, Optional ByRef objToolSubItem As ToolSubItem = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
        ' A missing bag returns False before the Try block, so nothing is published and no field
        ' or property is touched.
        If pbToolSubItem Is Nothing Then Return False
        ' Only the Catch block sets this to False, so reaching the end of either branch means
        ' every assignment succeeded.
        Dim blnReturn As Boolean = True
        Try
            ' VB's And evaluates both operands, which is harmless here since both are plain
            ' checks. A new target is created only when the caller asked for one and supplied
            ' none. A target the caller passed in is always reused, whatever CreateIfNothing says.
            If CreateIfNothing = True And objToolSubItem Is Nothing Then
                objToolSubItem = New ToolSubItem
            End If
            ' No target means the bag is loaded into this instance. The private fields are written
            ' directly, so any logic in the matching property setters is bypassed on this path.
            If objToolSubItem Is Nothing Then
				' Assignments run in order. If one lookup or conversion throws, the fields already
				' written keep their new values and the rest keep their old ones, so a False
				' result can leave the object partly loaded.
				_IDToolSubItem = pbToolSubItem.Properties.Item("IDToolSubItem").Value
				' ID keys are converted explicitly through RawValue.ToInt32. The remaining keys
				' are assigned from Value to whatever type each field declares.
				_ToolItemID = pbToolSubItem.Properties.Item("ToolItemID").RawValue.ToInt32
				_iName = pbToolSubItem.Properties.Item("iName").Value
				_Title = pbToolSubItem.Properties.Item("Title").Value
				_iAlt = pbToolSubItem.Properties.Item("iAlt").Value
				_Sort = pbToolSubItem.Properties.Item("Sort").Value
				_AppendVars = pbToolSubItem.Properties.Item("AppendVars").Value
				_tabType = pbToolSubItem.Properties.Item("tabType").Value
				_tabItemID = pbToolSubItem.Properties.Item("tabItemID").RawValue.ToInt32
				_Selected = pbToolSubItem.Properties.Item("Selected").Value
				_Internal = pbToolSubItem.Properties.Item("Internal").Value
				_TabID = pbToolSubItem.Properties.Item("TabID").RawValue.ToInt32
				_ElementsID = pbToolSubItem.Properties.Item("ElementsID").RawValue.ToInt32
				_PortalID = pbToolSubItem.Properties.Item("PortalID").RawValue.ToInt32
				_EnableCounts = pbToolSubItem.Properties.Item("EnableCounts").Value
				_spCountType = pbToolSubItem.Properties.Item("spCountType").Value
				_AuthorizedRoles = pbToolSubItem.Properties.Item("AuthorizedRoles").Value
				_RequireLogin = pbToolSubItem.Properties.Item("RequireLogin").Value
				_Release = pbToolSubItem.Properties.Item("Release").Value
				' LastUpdated is copied from the bag like any other value, not set to the current
				' time, so the stored timestamp is preserved.
				_LastUpdated = pbToolSubItem.Properties.Item("LastUpdated").Value
				_iURL = pbToolSubItem.Properties.Item("iURL").Value
				_ShowTitle = pbToolSubItem.Properties.Item("ShowTitle").Value
				_ShowImage = pbToolSubItem.Properties.Item("ShowImage").Value
				_iCausesValidation = pbToolSubItem.Properties.Item("iCausesValidation").Value
				_iClientSideOnClick = pbToolSubItem.Properties.Item("iClientSideOnClick").Value
				_iCssDown = pbToolSubItem.Properties.Item("iCssDown").Value
				_iCssOver = pbToolSubItem.Properties.Item("iCssOver").Value
				_iHeight = pbToolSubItem.Properties.Item("iHeight").Value
				_iID = pbToolSubItem.Properties.Item("iID").Value
				_iImage = pbToolSubItem.Properties.Item("iImage").Value
				_iImageDown = pbToolSubItem.Properties.Item("iImageDown").Value
				_iImageOver = pbToolSubItem.Properties.Item("iImageOver").Value
				_iIsDisabled = pbToolSubItem.Properties.Item("iIsDisabled").Value
				_iItemType = pbToolSubItem.Properties.Item("iItemType").Value
				_iShortCut = pbToolSubItem.Properties.Item("iShortCut").Value
				_iLIcon = pbToolSubItem.Properties.Item("iLIcon").Value
				_iLIconDown = pbToolSubItem.Properties.Item("iLIconDown").Value
				_iLIconOver = pbToolSubItem.Properties.Item("iLIconOver").Value
				_iLIconWidth = pbToolSubItem.Properties.Item("iLIconWidth").Value
				_iLIconHeight = pbToolSubItem.Properties.Item("iLIconHeight").Value
				_iRIcon = pbToolSubItem.Properties.Item("iRIcon").Value
				_iRIconDown = pbToolSubItem.Properties.Item("iRIconDown").Value
				_iRIconOver = pbToolSubItem.Properties.Item("iRIconOver").Value
				_iRIconWidth = pbToolSubItem.Properties.Item("iRIconWidth").Value
				_iRIconHeight = pbToolSubItem.Properties.Item("iRIconHeight").Value
				_NoWrap = pbToolSubItem.Properties.Item("NoWrap").Value
				_iSearchText = pbToolSubItem.Properties.Item("iSearchText").Value
				_iSCssDown = pbToolSubItem.Properties.Item("iSCssDown").Value
				_iSCssOver = pbToolSubItem.Properties.Item("iSCssOver").Value
				_iSImage = pbToolSubItem.Properties.Item("iSImage").Value
				_iSImageDown = pbToolSubItem.Properties.Item("iSImageDown").Value
				_iSImageOver = pbToolSubItem.Properties.Item("iSImageOver").Value
				_iSLIcon = pbToolSubItem.Properties.Item("iSLIcon").Value
				_iSLIconDown = pbToolSubItem.Properties.Item("iSLIconDown").Value
				_iSLIconOver = pbToolSubItem.Properties.Item("iSLIconOver").Value
				_iSRIcon = pbToolSubItem.Properties.Item("iSRIcon").Value
				_iSRIconDown = pbToolSubItem.Properties.Item("iSRIconDown").Value
				_iSRIconOver = pbToolSubItem.Properties.Item("iSRIconOver").Value
				_iURLTarget = pbToolSubItem.Properties.Item("iURLTarget").Value
				_iCss = pbToolSubItem.Properties.Item("iCss").Value
				_iSCss = pbToolSubItem.Properties.Item("iSCss").Value
				_iTextAlign = pbToolSubItem.Properties.Item("iTextAlign").Value
				' The key list and its order in this branch must match the property branch below.
				' A key added to only one branch would load on one path and silently stay stale on
				' the other.
				_iWidth = pbToolSubItem.Properties.Item("iWidth").Value
            Else
				' A separate target is filled through its public properties, so any setter logic
				' on that object runs for each value. Keys and conversions are the same as in the
				' field branch above.
				objToolSubItem.IDToolSubItem = pbToolSubItem.Properties.Item("IDToolSubItem").Value
				' As in the field branch, only the five ID properties go through RawValue.ToInt32.
				objToolSubItem.ToolItemID = pbToolSubItem.Properties.Item("ToolItemID").RawValue.ToInt32
				objToolSubItem.iName = pbToolSubItem.Properties.Item("iName").Value
				objToolSubItem.Title = pbToolSubItem.Properties.Item("Title").Value
				objToolSubItem.iAlt = pbToolSubItem.Properties.Item("iAlt").Value
				objToolSubItem.Sort = pbToolSubItem.Properties.Item("Sort").Value
				objToolSubItem.AppendVars = pbToolSubItem.Properties.Item("AppendVars").Value
				objToolSubItem.tabType = pbToolSubItem.Properties.Item("tabType").Value
				objToolSubItem.tabItemID = pbToolSubItem.Properties.Item("tabItemID").RawValue.ToInt32
				objToolSubItem.Selected = pbToolSubItem.Properties.Item("Selected").Value
				objToolSubItem.Internal = pbToolSubItem.Properties.Item("Internal").Value
				objToolSubItem.TabID = pbToolSubItem.Properties.Item("TabID").RawValue.ToInt32
				objToolSubItem.ElementsID = pbToolSubItem.Properties.Item("ElementsID").RawValue.ToInt32
				objToolSubItem.PortalID = pbToolSubItem.Properties.Item("PortalID").RawValue.ToInt32
				objToolSubItem.EnableCounts = pbToolSubItem.Properties.Item("EnableCounts").Value
				objToolSubItem.spCountType = pbToolSubItem.Properties.Item("spCountType").Value
				objToolSubItem.AuthorizedRoles = pbToolSubItem.Properties.Item("AuthorizedRoles").Value
				objToolSubItem.RequireLogin = pbToolSubItem.Properties.Item("RequireLogin").Value
				objToolSubItem.Release = pbToolSubItem.Properties.Item("Release").Value
				objToolSubItem.LastUpdated = pbToolSubItem.Properties.Item("LastUpdated").Value
				objToolSubItem.iURL = pbToolSubItem.Properties.Item("iURL").Value
				objToolSubItem.ShowTitle = pbToolSubItem.Properties.Item("ShowTitle").Value
				objToolSubItem.ShowImage = pbToolSubItem.Properties.Item("ShowImage").Value
				objToolSubItem.iCausesValidation = pbToolSubItem.Properties.Item("iCausesValidation").Value
				objToolSubItem.iClientSideOnClick = pbToolSubItem.Properties.Item("iClientSideOnClick").Value
				objToolSubItem.iCssDown = pbToolSubItem.Properties.Item("iCssDown").Value
				objToolSubItem.iCssOver = pbToolSubItem.Properties.Item("iCssOver").Value
				objToolSubItem.iHeight = pbToolSubItem.Properties.Item("iHeight").Value
				objToolSubItem.iID = pbToolSubItem.Properties.Item("iID").Value
				objToolSubItem.iImage = pbToolSubItem.Properties.Item("iImage").Value
				objToolSubItem.iImageDown = pbToolSubItem.Properties.Item("iImageDown").Value
				objToolSubItem.iImageOver = pbToolSubItem.Properties.Item("iImageOver").Value
				objToolSubItem.iIsDisabled = pbToolSubItem.Properties.Item("iIsDisabled").Value
				objToolSubItem.iItemType = pbToolSubItem.Properties.Item("iItemType").Value
				objToolSubItem.iShortCut = pbToolSubItem.Properties.Item("iShortCut").Value
				objToolSubItem.iLIcon = pbToolSubItem.Properties.Item("iLIcon").Value
				objToolSubItem.iLIconDown = pbToolSubItem.Properties.Item("iLIconDown").Value
				objToolSubItem.iLIconOver = pbToolSubItem.Properties.Item("iLIconOver").Value
				objToolSubItem.iLIconWidth = pbToolSubItem.Properties.Item("iLIconWidth").Value
				objToolSubItem.iLIconHeight = pbToolSubItem.Properties.Item("iLIconHeight").Value
				objToolSubItem.iRIcon = pbToolSubItem.Properties.Item("iRIcon").Value
				objToolSubItem.iRIconDown = pbToolSubItem.Properties.Item("iRIconDown").Value
				objToolSubItem.iRIconOver = pbToolSubItem.Properties.Item("iRIconOver").Value
				objToolSubItem.iRIconWidth = pbToolSubItem.Properties.Item("iRIconWidth").Value
				objToolSubItem.iRIconHeight = pbToolSubItem.Properties.Item("iRIconHeight").Value
				objToolSubItem.NoWrap = pbToolSubItem.Properties.Item("NoWrap").Value
				objToolSubItem.iSearchText = pbToolSubItem.Properties.Item("iSearchText").Value
				objToolSubItem.iSCssDown = pbToolSubItem.Properties.Item("iSCssDown").Value
				objToolSubItem.iSCssOver = pbToolSubItem.Properties.Item("iSCssOver").Value
				objToolSubItem.iSImage = pbToolSubItem.Properties.Item("iSImage").Value
				objToolSubItem.iSImageDown = pbToolSubItem.Properties.Item("iSImageDown").Value
				objToolSubItem.iSImageOver = pbToolSubItem.Properties.Item("iSImageOver").Value
				objToolSubItem.iSLIcon = pbToolSubItem.Properties.Item("iSLIcon").Value
				objToolSubItem.iSLIconDown = pbToolSubItem.Properties.Item("iSLIconDown").Value
				objToolSubItem.iSLIconOver = pbToolSubItem.Properties.Item("iSLIconOver").Value
				objToolSubItem.iSRIcon = pbToolSubItem.Properties.Item("iSRIcon").Value
				objToolSubItem.iSRIconDown = pbToolSubItem.Properties.Item("iSRIconDown").Value
				objToolSubItem.iSRIconOver = pbToolSubItem.Properties.Item("iSRIconOver").Value
				objToolSubItem.iURLTarget = pbToolSubItem.Properties.Item("iURLTarget").Value
				objToolSubItem.iCss = pbToolSubItem.Properties.Item("iCss").Value
				objToolSubItem.iSCss = pbToolSubItem.Properties.Item("iSCss").Value
				objToolSubItem.iTextAlign = pbToolSubItem.Properties.Item("iTextAlign").Value
				' iWidth is the last key read. Reaching past this line on either path leaves
				' blnReturn True.
				objToolSubItem.iWidth = pbToolSubItem.Properties.Item("iWidth").Value
            End If
        Catch ex As Exception
            ' The exception detail goes only to ExceptionManager. The caller sees just the False
            ' result and cannot tell which key failed.
            ExceptionManager.Publish(ex)
            blnReturn = False
        End Try
        ' The result is True after a complete copy and False after any caught exception. The early
        ' return above covers a Nothing bag.
        Return blnReturn
    End Function

End Class
End Namespace
