Imports System


Imports beldaVan.Core.Support

Imports beldaVan.Transport

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport

    Partial Public Class MenuItem
        Inherits Base
        Implements IConvertible

#Region "Helper"

        ''' <summary>
        ''' Builds one preview bag per current row of the chosen table and maps each bag to its
        ''' display label. A null data set gives an empty table, any exception gives an empty table,
        ''' and a failed bag creation gives Nothing, so callers must handle both an empty result and
        ''' Nothing.
        ''' </summary>
        Public Overloads Function ToPreviewBags(ByRef dsMenuItem As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            Dim hResult As New Hashtable
            If dsMenuItem Is Nothing Then Return hResult
            Try
                ' A DataView with no filter shows only current rows, so deleted rows are skipped.
                ' A TableIndex outside the table range throws here, and the catch turns that into
                ' an empty result.
                Dim dvMenuItem As New DataView(dsMenuItem.Tables(TableIndex))
                Dim drvMenuItem As DataRowView
                Dim o As PropertyBag
                For Each drvMenuItem In dvMenuItem
                    ' This returns Nothing rather than an empty table and abandons every row
                    ' already built. The bag is read from o after this call, so the call has to
                    ' leave o holding the new bag.
                    If CreatePreviewBag(o, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    ' Each column is copied under the same key name. If any of these columns is
                    ' missing from the table, the lookup throws and the whole result comes back
                    ' empty, not just this row.
                    o.Properties.Blubber("IDMenuItem").InitializeValues(drvMenuItem("IDMenuItem"))
                    o.Properties.Blubber("iName").InitializeValues(drvMenuItem("iName"))
                    o.Properties.Blubber("Title").InitializeValues(drvMenuItem("Title"))
                    o.Properties.Blubber("StartItemID").InitializeValues(drvMenuItem("StartItemID"))
                    o.Properties.Blubber("ParentItemID").InitializeValues(drvMenuItem("ParentItemID"))
                    o.Properties.Blubber("Sort").InitializeValues(drvMenuItem("Sort"))
                    o.Properties.Blubber("AppendVars").InitializeValues(drvMenuItem("AppendVars"))
                    o.Properties.Blubber("tabType").InitializeValues(drvMenuItem("tabType"))
                    o.Properties.Blubber("tabItemID").InitializeValues(drvMenuItem("tabItemID"))
                    o.Properties.Blubber("Selected").InitializeValues(drvMenuItem("Selected"))
                    o.Properties.Blubber("Internal").InitializeValues(drvMenuItem("Internal"))
                    o.Properties.Blubber("TabID").InitializeValues(drvMenuItem("TabID"))
                    o.Properties.Blubber("ElementsID").InitializeValues(drvMenuItem("ElementsID"))
                    o.Properties.Blubber("PortalID").InitializeValues(drvMenuItem("PortalID"))
                    o.Properties.Blubber("EnableCounts").InitializeValues(drvMenuItem("EnableCounts"))
                    o.Properties.Blubber("spCountType").InitializeValues(drvMenuItem("spCountType"))
                    o.Properties.Blubber("AuthorizedRoles").InitializeValues(drvMenuItem("AuthorizedRoles"))
                    o.Properties.Blubber("Release").InitializeValues(drvMenuItem("Release"))
                    o.Properties.Blubber("LastUpdated").InitializeValues(drvMenuItem("LastUpdated"))
                    o.Properties.Blubber("RequireLogin").InitializeValues(drvMenuItem("RequireLogin"))
                    o.Properties.Blubber("ShowTitle").InitializeValues(drvMenuItem("ShowTitle"))
                    o.Properties.Blubber("ShowImage").InitializeValues(drvMenuItem("ShowImage"))
                    o.Properties.Blubber("gChildSelectedCss").InitializeValues(drvMenuItem("gChildSelectedCss"))
                    o.Properties.Blubber("gExpandDirection").InitializeValues(drvMenuItem("gExpandDirection"))
                    o.Properties.Blubber("gExpandEffect").InitializeValues(drvMenuItem("gExpandEffect"))
                    o.Properties.Blubber("gExpandOffsetX").InitializeValues(drvMenuItem("gExpandOffsetX"))
                    o.Properties.Blubber("gExpandOffsetY").InitializeValues(drvMenuItem("gExpandOffsetY"))
                    o.Properties.Blubber("gOrientation").InitializeValues(drvMenuItem("gOrientation"))
                    o.Properties.Blubber("iChildExpandedCss").InitializeValues(drvMenuItem("iChildExpandedCss"))
                    o.Properties.Blubber("iChildExpandedImage").InitializeValues(drvMenuItem("iChildExpandedImage"))
                    o.Properties.Blubber("iChildExpandedLIcon").InitializeValues(drvMenuItem("iChildExpandedLIcon"))
                    o.Properties.Blubber("iChildExpandedRIcon").InitializeValues(drvMenuItem("iChildExpandedRIcon"))
                    o.Properties.Blubber("iChildSelectedCss").InitializeValues(drvMenuItem("iChildSelectedCss"))
                    o.Properties.Blubber("iChildSelectedCssDown").InitializeValues(drvMenuItem("iChildSelectedCssDown"))
                    o.Properties.Blubber("iChildSelectedCssOver").InitializeValues(drvMenuItem("iChildSelectedCssOver"))
                    o.Properties.Blubber("iChildSelectedImage").InitializeValues(drvMenuItem("iChildSelectedImage"))
                    o.Properties.Blubber("iChildSelectedImageDown").InitializeValues(drvMenuItem("iChildSelectedImageDown"))
                    o.Properties.Blubber("iChildSelectedImageOver").InitializeValues(drvMenuItem("iChildSelectedImageOver"))
                    o.Properties.Blubber("iChildRSelectedIcon").InitializeValues(drvMenuItem("iChildRSelectedIcon"))
                    o.Properties.Blubber("iChildRSelectedIconDown").InitializeValues(drvMenuItem("iChildRSelectedIconDown"))
                    o.Properties.Blubber("iChildRSelectedIconOver").InitializeValues(drvMenuItem("iChildRSelectedIconOver"))
                    o.Properties.Blubber("iChildLSelectedIcon").InitializeValues(drvMenuItem("iChildLSelectedIcon"))
                    o.Properties.Blubber("iChildLSelectedIconDown").InitializeValues(drvMenuItem("iChildLSelectedIconDown"))
                    o.Properties.Blubber("iChildLSelectedIconOver").InitializeValues(drvMenuItem("iChildLSelectedIconOver"))
                    o.Properties.Blubber("gCss").InitializeValues(drvMenuItem("gCss"))
                    o.Properties.Blubber("gHeight").InitializeValues(drvMenuItem("gHeight"))
                    o.Properties.Blubber("GroupID").InitializeValues(drvMenuItem("GroupID"))
                    o.Properties.Blubber("gItemSpacing").InitializeValues(drvMenuItem("gItemSpacing"))
                    o.Properties.Blubber("gSelectedCss").InitializeValues(drvMenuItem("gSelectedCss"))
                    o.Properties.Blubber("gWidth").InitializeValues(drvMenuItem("gWidth"))
                    o.Properties.Blubber("iAlt").InitializeValues(drvMenuItem("iAlt"))
                    o.Properties.Blubber("iCausesValidation").InitializeValues(drvMenuItem("iCausesValidation"))
                    o.Properties.Blubber("iClientSideOnClick").InitializeValues(drvMenuItem("iClientSideOnClick"))
                    o.Properties.Blubber("iCss").InitializeValues(drvMenuItem("iCss"))
                    o.Properties.Blubber("iCssDown").InitializeValues(drvMenuItem("iCssDown"))
                    o.Properties.Blubber("iCssOver").InitializeValues(drvMenuItem("iCssOver"))
                    o.Properties.Blubber("iHeight").InitializeValues(drvMenuItem("iHeight"))
                    o.Properties.Blubber("iID").InitializeValues(drvMenuItem("iID"))
                    o.Properties.Blubber("iImage").InitializeValues(drvMenuItem("iImage"))
                    o.Properties.Blubber("iImageDown").InitializeValues(drvMenuItem("iImageDown"))
                    o.Properties.Blubber("iImageOver").InitializeValues(drvMenuItem("iImageOver"))
                    o.Properties.Blubber("iIsDisabled").InitializeValues(drvMenuItem("iIsDisabled"))
                    o.Properties.Blubber("iItemType").InitializeValues(drvMenuItem("iItemType"))
                    o.Properties.Blubber("iShortCut").InitializeValues(drvMenuItem("iShortCut"))
                    o.Properties.Blubber("iLIcon").InitializeValues(drvMenuItem("iLIcon"))
                    o.Properties.Blubber("iLIconDown").InitializeValues(drvMenuItem("iLIconDown"))
                    o.Properties.Blubber("iLIconOver").InitializeValues(drvMenuItem("iLIconOver"))
                    o.Properties.Blubber("iLIconWidth").InitializeValues(drvMenuItem("iLIconWidth"))
                    o.Properties.Blubber("iLIconHeight").InitializeValues(drvMenuItem("iLIconHeight"))
                    o.Properties.Blubber("iRIcon").InitializeValues(drvMenuItem("iRIcon"))
                    o.Properties.Blubber("iRIconDown").InitializeValues(drvMenuItem("iRIconDown"))
                    o.Properties.Blubber("iRIconOver").InitializeValues(drvMenuItem("iRIconOver"))
                    o.Properties.Blubber("iRIconWidth").InitializeValues(drvMenuItem("iRIconWidth"))
                    o.Properties.Blubber("iRIconHeight").InitializeValues(drvMenuItem("iRIconHeight"))
                    o.Properties.Blubber("NoWrap").InitializeValues(drvMenuItem("NoWrap"))
                    o.Properties.Blubber("iSearchText").InitializeValues(drvMenuItem("iSearchText"))
                    o.Properties.Blubber("iSCss").InitializeValues(drvMenuItem("iSCss"))
                    o.Properties.Blubber("iSCssDown").InitializeValues(drvMenuItem("iSCssDown"))
                    o.Properties.Blubber("iSCssOver").InitializeValues(drvMenuItem("iSCssOver"))
                    o.Properties.Blubber("iSImage").InitializeValues(drvMenuItem("iSImage"))
                    o.Properties.Blubber("iSImageDown").InitializeValues(drvMenuItem("iSImageDown"))
                    o.Properties.Blubber("iSImageOver").InitializeValues(drvMenuItem("iSImageOver"))
                    o.Properties.Blubber("iSLIcon").InitializeValues(drvMenuItem("iSLIcon"))
                    o.Properties.Blubber("iSLIconDown").InitializeValues(drvMenuItem("iSLIconDown"))
                    o.Properties.Blubber("iSLIconOver").InitializeValues(drvMenuItem("iSLIconOver"))
                    o.Properties.Blubber("iSRIcon").InitializeValues(drvMenuItem("iSRIcon"))
                    o.Properties.Blubber("iSRIconDown").InitializeValues(drvMenuItem("iSRIconDown"))
                    o.Properties.Blubber("iSRIconOver").InitializeValues(drvMenuItem("iSRIconOver"))
                    o.Properties.Blubber("iTextAlign").InitializeValues(drvMenuItem("iTextAlign"))
                    o.Properties.Blubber("iURL").InitializeValues(drvMenuItem("iURL"))
                    o.Properties.Blubber("iURLTarget").InitializeValues(drvMenuItem("iURLTarget"))
                    o.Properties.Blubber("iWidth").InitializeValues(drvMenuItem("iWidth"))
                    ' AndAlso skips the key conversion when no override table is given. When one
                    ' is given, CStr throws on a null IDMenuItem, and that discards the entire
                    ' result.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drvMenuItem("IDMenuItem"))) Then
                        ' An entry in aHash whose key matches the row's ID as text replaces the
                        ' title as the label. For example, ID 42 is looked up under "42".
                        hResult.Add(o, aHash.Items(CStr(drvMenuItem("IDMenuItem"))).value)
                    Else
                        ' The raw Title value is stored without conversion, so a null title gives
                        ' a DBNull label rather than an empty string.
                        hResult.Add(o, drvMenuItem("Title"))
                    End If
                Next
            Catch ex As Exception
                ' Publishing first keeps the failure in the exception log before the partial
                ' result is thrown away.
                ExceptionManager.Publish(ex)
                ' Rows added before the failure are discarded, so callers never get a partly
                ' filled table.
                hResult = New Hashtable
            End Try
            Return hResult
        End Function

#End Region

    End Class

End Namespace
