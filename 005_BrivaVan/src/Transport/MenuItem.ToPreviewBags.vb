' Turns the rows of one table in a DataSet of menu items into preview PropertyBag objects,
' collected in a Hashtable whose keys are the bags and whose values are display texts.
' CreatePreviewBag supplies a bag for each row, and every column is then copied into the bag
' property of the same name, so the table must carry all of those columns. The value for each bag
' comes from an optional SerialHashTable keyed by the row's IDMenuItem as text, falling back to
' the row's Title. An absent DataSet or any thrown exception yields an empty Hashtable, while a
' failed bag creation yields Nothing.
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
        ''' TableIndex picks the table, 0 by default. DefaultProperty and DisplayProperty are passed
        ''' unchanged to CreatePreviewBag for every row, and aHash, when given, overrides the value
        ''' stored for matching rows. Callers must handle three outcomes: a filled Hashtable, an
        ''' empty one (no DataSet, no rows, or an error) and Nothing.
        ''' </summary>
        Public Overloads Function ToPreviewBags(ByRef dsMenuItem As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            Dim hResult As New Hashtable
            ' A missing DataSet is not treated as an error. The caller gets the empty Hashtable
            ' made just above, the same shape as for a table with no rows.
            If dsMenuItem Is Nothing Then Return hResult
            Try
                ' A DataView with no filter or sort walks the rows in table order, and its default
                ' row-state filter leaves out deleted rows. An out-of-range TableIndex throws here
                ' and ends in the catch below, so the caller gets an empty result instead of an
                ' exception.
                Dim dvMenuItem As New DataView(dsMenuItem.Tables(TableIndex))
                Dim drvMenuItem As DataRowView
                ' One variable serves every row: it is handed to CreatePreviewBag on each pass and
                ' is read afterwards as that row's bag.
                Dim o As PropertyBag
                For Each drvMenuItem In dvMenuItem
                    ' When CreatePreviewBag returns Nothing, the whole method returns Nothing at
                    ' once and drops bags already added for earlier rows. This is the only path
                    ' that yields Nothing instead of a Hashtable.
                    If CreatePreviewBag(o, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    ' Each column is copied into the bag property of the same name. Asking a
                    ' DataRowView for a column the table lacks throws, and the catch turns that
                    ' into an empty result for the whole call, so the query feeding this table
                    ' must return every column listed here. DBNull values are handed to
                    ' InitializeValues as they are.
                    o.Properties.Item("IDMenuItem").InitializeValues(drvMenuItem("IDMenuItem"))
                    o.Properties.Item("iName").InitializeValues(drvMenuItem("iName"))
                    o.Properties.Item("Title").InitializeValues(drvMenuItem("Title"))
                    o.Properties.Item("StartItemID").InitializeValues(drvMenuItem("StartItemID"))
                    o.Properties.Item("ParentItemID").InitializeValues(drvMenuItem("ParentItemID"))
                    o.Properties.Item("Sort").InitializeValues(drvMenuItem("Sort"))
                    o.Properties.Item("AppendVars").InitializeValues(drvMenuItem("AppendVars"))
                    o.Properties.Item("tabType").InitializeValues(drvMenuItem("tabType"))
                    o.Properties.Item("tabItemID").InitializeValues(drvMenuItem("tabItemID"))
                    o.Properties.Item("Selected").InitializeValues(drvMenuItem("Selected"))
                    o.Properties.Item("Internal").InitializeValues(drvMenuItem("Internal"))
                    o.Properties.Item("TabID").InitializeValues(drvMenuItem("TabID"))
                    o.Properties.Item("ElementsID").InitializeValues(drvMenuItem("ElementsID"))
                    o.Properties.Item("PortalID").InitializeValues(drvMenuItem("PortalID"))
                    o.Properties.Item("EnableCounts").InitializeValues(drvMenuItem("EnableCounts"))
                    o.Properties.Item("spCountType").InitializeValues(drvMenuItem("spCountType"))
                    o.Properties.Item("AuthorizedRoles").InitializeValues(drvMenuItem("AuthorizedRoles"))
                    o.Properties.Item("Release").InitializeValues(drvMenuItem("Release"))
                    o.Properties.Item("LastUpdated").InitializeValues(drvMenuItem("LastUpdated"))
                    o.Properties.Item("RequireLogin").InitializeValues(drvMenuItem("RequireLogin"))
                    o.Properties.Item("ShowTitle").InitializeValues(drvMenuItem("ShowTitle"))
                    o.Properties.Item("ShowImage").InitializeValues(drvMenuItem("ShowImage"))
                    o.Properties.Item("gChildSelectedCss").InitializeValues(drvMenuItem("gChildSelectedCss"))
                    o.Properties.Item("gExpandDirection").InitializeValues(drvMenuItem("gExpandDirection"))
                    o.Properties.Item("gExpandEffect").InitializeValues(drvMenuItem("gExpandEffect"))
                    o.Properties.Item("gExpandOffsetX").InitializeValues(drvMenuItem("gExpandOffsetX"))
                    o.Properties.Item("gExpandOffsetY").InitializeValues(drvMenuItem("gExpandOffsetY"))
                    o.Properties.Item("gOrientation").InitializeValues(drvMenuItem("gOrientation"))
                    o.Properties.Item("iChildExpandedCss").InitializeValues(drvMenuItem("iChildExpandedCss"))
                    o.Properties.Item("iChildExpandedImage").InitializeValues(drvMenuItem("iChildExpandedImage"))
                    o.Properties.Item("iChildExpandedLIcon").InitializeValues(drvMenuItem("iChildExpandedLIcon"))
                    o.Properties.Item("iChildExpandedRIcon").InitializeValues(drvMenuItem("iChildExpandedRIcon"))
                    o.Properties.Item("iChildSelectedCss").InitializeValues(drvMenuItem("iChildSelectedCss"))
                    o.Properties.Item("iChildSelectedCssDown").InitializeValues(drvMenuItem("iChildSelectedCssDown"))
                    o.Properties.Item("iChildSelectedCssOver").InitializeValues(drvMenuItem("iChildSelectedCssOver"))
                    o.Properties.Item("iChildSelectedImage").InitializeValues(drvMenuItem("iChildSelectedImage"))
                    o.Properties.Item("iChildSelectedImageDown").InitializeValues(drvMenuItem("iChildSelectedImageDown"))
                    o.Properties.Item("iChildSelectedImageOver").InitializeValues(drvMenuItem("iChildSelectedImageOver"))
                    o.Properties.Item("iChildRSelectedIcon").InitializeValues(drvMenuItem("iChildRSelectedIcon"))
                    o.Properties.Item("iChildRSelectedIconDown").InitializeValues(drvMenuItem("iChildRSelectedIconDown"))
                    o.Properties.Item("iChildRSelectedIconOver").InitializeValues(drvMenuItem("iChildRSelectedIconOver"))
                    o.Properties.Item("iChildLSelectedIcon").InitializeValues(drvMenuItem("iChildLSelectedIcon"))
                    o.Properties.Item("iChildLSelectedIconDown").InitializeValues(drvMenuItem("iChildLSelectedIconDown"))
                    o.Properties.Item("iChildLSelectedIconOver").InitializeValues(drvMenuItem("iChildLSelectedIconOver"))
                    o.Properties.Item("gCss").InitializeValues(drvMenuItem("gCss"))
                    o.Properties.Item("gHeight").InitializeValues(drvMenuItem("gHeight"))
                    o.Properties.Item("GroupID").InitializeValues(drvMenuItem("GroupID"))
                    o.Properties.Item("gItemSpacing").InitializeValues(drvMenuItem("gItemSpacing"))
                    o.Properties.Item("gSelectedCss").InitializeValues(drvMenuItem("gSelectedCss"))
                    o.Properties.Item("gWidth").InitializeValues(drvMenuItem("gWidth"))
                    o.Properties.Item("iAlt").InitializeValues(drvMenuItem("iAlt"))
                    o.Properties.Item("iCausesValidation").InitializeValues(drvMenuItem("iCausesValidation"))
                    o.Properties.Item("iClientSideOnClick").InitializeValues(drvMenuItem("iClientSideOnClick"))
                    o.Properties.Item("iCss").InitializeValues(drvMenuItem("iCss"))
                    o.Properties.Item("iCssDown").InitializeValues(drvMenuItem("iCssDown"))
                    o.Properties.Item("iCssOver").InitializeValues(drvMenuItem("iCssOver"))
                    o.Properties.Item("iHeight").InitializeValues(drvMenuItem("iHeight"))
                    o.Properties.Item("iID").InitializeValues(drvMenuItem("iID"))
                    o.Properties.Item("iImage").InitializeValues(drvMenuItem("iImage"))
                    o.Properties.Item("iImageDown").InitializeValues(drvMenuItem("iImageDown"))
                    o.Properties.Item("iImageOver").InitializeValues(drvMenuItem("iImageOver"))
                    o.Properties.Item("iIsDisabled").InitializeValues(drvMenuItem("iIsDisabled"))
                    o.Properties.Item("iItemType").InitializeValues(drvMenuItem("iItemType"))
                    o.Properties.Item("iShortCut").InitializeValues(drvMenuItem("iShortCut"))
                    o.Properties.Item("iLIcon").InitializeValues(drvMenuItem("iLIcon"))
                    o.Properties.Item("iLIconDown").InitializeValues(drvMenuItem("iLIconDown"))
                    o.Properties.Item("iLIconOver").InitializeValues(drvMenuItem("iLIconOver"))
                    o.Properties.Item("iLIconWidth").InitializeValues(drvMenuItem("iLIconWidth"))
                    o.Properties.Item("iLIconHeight").InitializeValues(drvMenuItem("iLIconHeight"))
                    o.Properties.Item("iRIcon").InitializeValues(drvMenuItem("iRIcon"))
                    o.Properties.Item("iRIconDown").InitializeValues(drvMenuItem("iRIconDown"))
                    o.Properties.Item("iRIconOver").InitializeValues(drvMenuItem("iRIconOver"))
                    o.Properties.Item("iRIconWidth").InitializeValues(drvMenuItem("iRIconWidth"))
                    o.Properties.Item("iRIconHeight").InitializeValues(drvMenuItem("iRIconHeight"))
                    o.Properties.Item("NoWrap").InitializeValues(drvMenuItem("NoWrap"))
                    o.Properties.Item("iSearchText").InitializeValues(drvMenuItem("iSearchText"))
                    o.Properties.Item("iSCss").InitializeValues(drvMenuItem("iSCss"))
                    o.Properties.Item("iSCssDown").InitializeValues(drvMenuItem("iSCssDown"))
                    o.Properties.Item("iSCssOver").InitializeValues(drvMenuItem("iSCssOver"))
                    o.Properties.Item("iSImage").InitializeValues(drvMenuItem("iSImage"))
                    o.Properties.Item("iSImageDown").InitializeValues(drvMenuItem("iSImageDown"))
                    o.Properties.Item("iSImageOver").InitializeValues(drvMenuItem("iSImageOver"))
                    o.Properties.Item("iSLIcon").InitializeValues(drvMenuItem("iSLIcon"))
                    o.Properties.Item("iSLIconDown").InitializeValues(drvMenuItem("iSLIconDown"))
                    o.Properties.Item("iSLIconOver").InitializeValues(drvMenuItem("iSLIconOver"))
                    o.Properties.Item("iSRIcon").InitializeValues(drvMenuItem("iSRIcon"))
                    o.Properties.Item("iSRIconDown").InitializeValues(drvMenuItem("iSRIconDown"))
                    o.Properties.Item("iSRIconOver").InitializeValues(drvMenuItem("iSRIconOver"))
                    o.Properties.Item("iTextAlign").InitializeValues(drvMenuItem("iTextAlign"))
                    o.Properties.Item("iURL").InitializeValues(drvMenuItem("iURL"))
                    o.Properties.Item("iURLTarget").InitializeValues(drvMenuItem("iURLTarget"))
                    o.Properties.Item("iWidth").InitializeValues(drvMenuItem("iWidth"))
                    ' AndAlso keeps CStr from running when no lookup table is given. When one is
                    ' given, the ID is matched as text: a row whose IDMenuItem is 12 looks up the
                    ' key "12". A DBNull IDMenuItem makes CStr throw, which empties the whole
                    ' result.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drvMenuItem("IDMenuItem"))) Then
                        ' The bag itself is the key, and the value is the value member of the
                        ' matching SerialHashTable entry. Hashtable.Add throws if an equal key is
                        ' already present, and that also ends in the catch with an empty result.
                        hResult.Add(o, aHash.Items(CStr(drvMenuItem("IDMenuItem"))).value)
                    Else
                        ' Without an override, the row's Title is the value: a row titled "Home"
                        ' with no entry in aHash maps its bag to "Home". A null Title is stored as
                        ' DBNull.
                        hResult.Add(o, drvMenuItem("Title"))
                    End If
                Next
            Catch ex As Exception
                ' The exception is published through the Exception Management Application Block
                ' and not rethrown, so callers learn of a failure only through the empty
                ' Hashtable.
                ExceptionManager.Publish(ex)
                ' Replacing hResult discards the entries added before the failure, so a partly
                ' filled table is never returned.
                hResult = New Hashtable
            End Try
            ' On this path the table holds one entry per row the view yielded, or none after an
            ' exception.
            Return hResult
        End Function

#End Region

    End Class

End Namespace
