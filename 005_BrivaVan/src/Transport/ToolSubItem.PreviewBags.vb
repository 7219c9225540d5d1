' Converts rows of a DataSet table into PropertyBag objects by copying a fixed list of columns
' into properties of the same name. ToPreviewBag fills one bag from the row chosen by index.
' ToPreviewBags fills one bag per row and collects them in a Hashtable, each bag mapped to a
' caption taken from an optional SerialHashTable or from the row's Title column. Both get their
' bag from CreatePreviewBag, passing the default and display property names through, and the
' copying steps assume that bag lists every property named here. Caught failures are published
' through the Exception Management Application Block and become Nothing for the single bag or an
' empty Hashtable for the collection.
Option Strict On
Option Explicit On 

Imports BELDANIA = BrivaVan.BusinessLogic
Imports BrivaVan.Tool

Imports SR = System.Resources.ResourceManager
Imports Reflector = beldaVan.Core.Reflector
Imports Props = beldaVan.Core.Support.PropertyBag
Imports Prop = beldaVan.Core.Support.Property
Imports ErrorControl = beldaVan.Core.Support.ErrorControl


Namespace Transport

    Partial Public Class ToolSubItem : Inherits beldaVan.Transport.Base

#Region "Declarations"

#End Region

#Region "Public Functions"

        ''' <summary>
        ''' Builds one preview bag from the row at RowIndex of table TableIndex. The function name
        ''' doubles as the result variable: it starts as Nothing, is handed to CreatePreviewBag, is
        ''' read by the copies below, and is returned as it stands at exit. It is Nothing after any
        ''' caught exception and whenever CreatePreviewBag returns Nothing.
        ''' </summary>
        Overloads Function ToPreviewBag(ByRef dsToolSubItem As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Props
            Dim rowToolSubItem As DataRowView
            ' A missing DataSet skips the row copying entirely. The result variable, still Nothing
            ' here, is passed to CreatePropertyBag with two Nothing arguments, and that call's
            ' result is returned, so this path never uses CreatePreviewBag or the default and
            ' display property names.
            If dsToolSubItem Is Nothing Then
                Return CreatePropertyBag(ToPreviewBag, Nothing, Nothing)
            End If

            Dim blnCorrectVariableCount As Boolean = True
            ' Everything from bag creation to the last copy runs inside one Try. A failure at any
            ' step, such as a bad TableIndex or a missing column, therefore discards the whole bag
            ' instead of returning it half filled.
            Try
                ' A Nothing result ends the method with Nothing before any table is touched. The
                ' copies below call ToPreviewBag.Properties, so they depend on the variable passed
                ' here holding a bag afterwards; if it is still Nothing, the first lookup throws
                ' and the Catch returns Nothing.
                If CreatePreviewBag(ToPreviewBag, _
              True, DefaultProperty, _
              DisplayProperty) Is Nothing Then
                    Return Nothing
                End If
                ' A DataView built from the table alone has no filter or sort and by default shows
                ' only current rows, so RowIndex counts undeleted rows in table order.
                ' Tables(TableIndex) throws for an index past the last table, and that lands in
                ' the Catch.
                Dim dvToolSubItem As New DataView(dsToolSubItem.Tables(TableIndex))
                ' An index past the end is not an error: with 3 visible rows, RowIndex 3 skips the
                ' copy, and the bag comes back as CreatePreviewBag left it. A negative RowIndex
                ' passes this test (3 > -1), but the view indexer then throws, so the Catch
                ' returns Nothing.
                If dvToolSubItem.Count > RowIndex Then
                    rowToolSubItem = dvToolSubItem(RowIndex)
                    ' Each property is initialized from the column of the same name, 63 entries
                    ' that match the list in ToPreviewBags name for name and in order. A column
                    ' absent from the table makes the DataRowView indexer throw, and the bag is
                    ' then dropped by the Catch. Values are passed as raw column objects, so a
                    ' null field arrives as DBNull.Value.
                    ToPreviewBag.Properties("IDToolSubItem").InitializeValues(rowToolSubItem("IDToolSubItem"))
                    ToPreviewBag.Properties("ToolItemID").InitializeValues(rowToolSubItem("ToolItemID"))
                    ToPreviewBag.Properties("iName").InitializeValues(rowToolSubItem("iName"))
                    ToPreviewBag.Properties("Title").InitializeValues(rowToolSubItem("Title"))
                    ToPreviewBag.Properties("iAlt").InitializeValues(rowToolSubItem("iAlt"))
                    ToPreviewBag.Properties("Sort").InitializeValues(rowToolSubItem("Sort"))
                    ToPreviewBag.Properties("AppendVars").InitializeValues(rowToolSubItem("AppendVars"))
                    ToPreviewBag.Properties("tabType").InitializeValues(rowToolSubItem("tabType"))
                    ToPreviewBag.Properties("tabItemID").InitializeValues(rowToolSubItem("tabItemID"))
                    ToPreviewBag.Properties("Selected").InitializeValues(rowToolSubItem("Selected"))
                    ToPreviewBag.Properties("Internal").InitializeValues(rowToolSubItem("Internal"))
                    ToPreviewBag.Properties("TabID").InitializeValues(rowToolSubItem("TabID"))
                    ToPreviewBag.Properties("ElementsID").InitializeValues(rowToolSubItem("ElementsID"))
                    ToPreviewBag.Properties("PortalID").InitializeValues(rowToolSubItem("PortalID"))
                    ToPreviewBag.Properties("EnableCounts").InitializeValues(rowToolSubItem("EnableCounts"))
                    ToPreviewBag.Properties("spCountType").InitializeValues(rowToolSubItem("spCountType"))
                    ToPreviewBag.Properties("AuthorizedRoles").InitializeValues(rowToolSubItem("AuthorizedRoles"))
                    ToPreviewBag.Properties("RequireLogin").InitializeValues(rowToolSubItem("RequireLogin"))
                    ToPreviewBag.Properties("Release").InitializeValues(rowToolSubItem("Release"))
                    ToPreviewBag.Properties("LastUpdated").InitializeValues(rowToolSubItem("LastUpdated"))
                    ToPreviewBag.Properties("iURL").InitializeValues(rowToolSubItem("iURL"))
                    ToPreviewBag.Properties("ShowTitle").InitializeValues(rowToolSubItem("ShowTitle"))
                    ToPreviewBag.Properties("ShowImage").InitializeValues(rowToolSubItem("ShowImage"))
                    ToPreviewBag.Properties("iCausesValidation").InitializeValues(rowToolSubItem("iCausesValidation"))
                    ToPreviewBag.Properties("iClientSideOnClick").InitializeValues(rowToolSubItem("iClientSideOnClick"))
                    ToPreviewBag.Properties("iCssDown").InitializeValues(rowToolSubItem("iCssDown"))
                    ToPreviewBag.Properties("iCssOver").InitializeValues(rowToolSubItem("iCssOver"))
                    ToPreviewBag.Properties("iHeight").InitializeValues(rowToolSubItem("iHeight"))
                    ToPreviewBag.Properties("iID").InitializeValues(rowToolSubItem("iID"))
                    ToPreviewBag.Properties("iImage").InitializeValues(rowToolSubItem("iImage"))
                    ToPreviewBag.Properties("iImageDown").InitializeValues(rowToolSubItem("iImageDown"))
                    ToPreviewBag.Properties("iImageOver").InitializeValues(rowToolSubItem("iImageOver"))
                    ToPreviewBag.Properties("iIsDisabled").InitializeValues(rowToolSubItem("iIsDisabled"))
                    ToPreviewBag.Properties("iItemType").InitializeValues(rowToolSubItem("iItemType"))
                    ToPreviewBag.Properties("iShortCut").InitializeValues(rowToolSubItem("iShortCut"))
                    ToPreviewBag.Properties("iLIcon").InitializeValues(rowToolSubItem("iLIcon"))
                    ToPreviewBag.Properties("iLIconDown").InitializeValues(rowToolSubItem("iLIconDown"))
                    ToPreviewBag.Properties("iLIconOver").InitializeValues(rowToolSubItem("iLIconOver"))
                    ToPreviewBag.Properties("iLIconWidth").InitializeValues(rowToolSubItem("iLIconWidth"))
                    ToPreviewBag.Properties("iLIconHeight").InitializeValues(rowToolSubItem("iLIconHeight"))
                    ToPreviewBag.Properties("iRIcon").InitializeValues(rowToolSubItem("iRIcon"))
                    ToPreviewBag.Properties("iRIconDown").InitializeValues(rowToolSubItem("iRIconDown"))
                    ToPreviewBag.Properties("iRIconOver").InitializeValues(rowToolSubItem("iRIconOver"))
                    ToPreviewBag.Properties("iRIconWidth").InitializeValues(rowToolSubItem("iRIconWidth"))
                    ToPreviewBag.Properties("iRIconHeight").InitializeValues(rowToolSubItem("iRIconHeight"))
                    ToPreviewBag.Properties("NoWrap").InitializeValues(rowToolSubItem("NoWrap"))
                    ToPreviewBag.Properties("iSearchText").InitializeValues(rowToolSubItem("iSearchText"))
                    ToPreviewBag.Properties("iSCssDown").InitializeValues(rowToolSubItem("iSCssDown"))
                    ToPreviewBag.Properties("iSCssOver").InitializeValues(rowToolSubItem("iSCssOver"))
                    ToPreviewBag.Properties("iSImage").InitializeValues(rowToolSubItem("iSImage"))
                    ToPreviewBag.Properties("iSImageDown").InitializeValues(rowToolSubItem("iSImageDown"))
                    ToPreviewBag.Properties("iSImageOver").InitializeValues(rowToolSubItem("iSImageOver"))
                    ToPreviewBag.Properties("iSLIcon").InitializeValues(rowToolSubItem("iSLIcon"))
                    ToPreviewBag.Properties("iSLIconDown").InitializeValues(rowToolSubItem("iSLIconDown"))
                    ToPreviewBag.Properties("iSLIconOver").InitializeValues(rowToolSubItem("iSLIconOver"))
                    ToPreviewBag.Properties("iSRIcon").InitializeValues(rowToolSubItem("iSRIcon"))
                    ToPreviewBag.Properties("iSRIconDown").InitializeValues(rowToolSubItem("iSRIconDown"))
                    ToPreviewBag.Properties("iSRIconOver").InitializeValues(rowToolSubItem("iSRIconOver"))
                    ToPreviewBag.Properties("iURLTarget").InitializeValues(rowToolSubItem("iURLTarget"))
                    ToPreviewBag.Properties("iCss").InitializeValues(rowToolSubItem("iCss"))
                    ToPreviewBag.Properties("iSCss").InitializeValues(rowToolSubItem("iSCss"))
                    ToPreviewBag.Properties("iTextAlign").InitializeValues(rowToolSubItem("iTextAlign"))
                    ToPreviewBag.Properties("iWidth").InitializeValues(rowToolSubItem("iWidth"))
                End If
            Catch ex As Exception
                ' The exception is published, not rethrown, so callers learn of the failure only
                ' through the Nothing result and must check for it.
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                ToPreviewBag = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Builds one bag per visible row of table TableIndex and returns them as keys of a
        ''' Hashtable, each mapped to a caption. It returns an empty Hashtable for a missing DataSet
        ''' or after a caught exception, but Nothing when CreatePreviewBag returns Nothing for any
        ''' row, so callers must handle both. A Hashtable does not keep insertion order, so
        ''' enumerating the result does not give the rows in table order.
        ''' </summary>
        Overloads Function ToPreviewBags(ByRef dsToolSubItem As DataSet,
            Optional aHash As beldaVan.Core.Support.SerialHashTable = Nothing,
            Optional ByVal TableIndex As Integer = 0,
             Optional ByVal DefaultProperty As String = Nothing,
              Optional ByVal DisplayProperty As String = Nothing) As Hashtable

            ' The result is created up front so that the null-DataSet case returns it empty
            ' instead of returning Nothing.
            Dim ht As New Hashtable
            If dsToolSubItem Is Nothing Then
                Return ht
            End If

            ' One Try covers the whole loop. An exception on any row, including one from a missing
            ' column or from CStr on a DBNull ID, throws away every bag collected so far.
            Try
                ' Bind data and create property bags
                Dim dvToolSubItem As New DataView(dsToolSubItem.Tables(TableIndex))
                Dim rowToolSubItem As DataRowView
                Dim bag As Props

                ' Rows come from the unfiltered view, so deleted rows are skipped and the rest are
                ' visited in table order.
                For Each rowToolSubItem In dvToolSubItem
                    ' This is called once per row with the same DefaultProperty and
                    ' DisplayProperty. bag starts as Nothing and is reused across iterations, so
                    ' the copies below rely on this call leaving a usable bag in it for the
                    ' current row.
                    If CreatePreviewBag(bag, _
                              True, DefaultProperty, _
                              DisplayProperty) Is Nothing Then
                        ' Returning Nothing here abandons ht and every bag already added to it.
                        ' With 5 rows and a Nothing result on the third, the caller gets Nothing,
                        ' not two bags.
                        Return Nothing
                    End If

                    ' These are the same 63 column-to-property copies as in ToPreviewBag, in the
                    ' same order. A change to one list needs the same change in the other for the
                    ' two methods to produce matching bags.
                    bag.Properties("IDToolSubItem").InitializeValues(rowToolSubItem("IDToolSubItem"))
                    bag.Properties("ToolItemID").InitializeValues(rowToolSubItem("ToolItemID"))
                    bag.Properties("iName").InitializeValues(rowToolSubItem("iName"))
                    bag.Properties("Title").InitializeValues(rowToolSubItem("Title"))
                    bag.Properties("iAlt").InitializeValues(rowToolSubItem("iAlt"))
                    bag.Properties("Sort").InitializeValues(rowToolSubItem("Sort"))
                    bag.Properties("AppendVars").InitializeValues(rowToolSubItem("AppendVars"))
                    bag.Properties("tabType").InitializeValues(rowToolSubItem("tabType"))
                    bag.Properties("tabItemID").InitializeValues(rowToolSubItem("tabItemID"))
                    bag.Properties("Selected").InitializeValues(rowToolSubItem("Selected"))
                    bag.Properties("Internal").InitializeValues(rowToolSubItem("Internal"))
                    bag.Properties("TabID").InitializeValues(rowToolSubItem("TabID"))
                    bag.Properties("ElementsID").InitializeValues(rowToolSubItem("ElementsID"))
                    bag.Properties("PortalID").InitializeValues(rowToolSubItem("PortalID"))
                    bag.Properties("EnableCounts").InitializeValues(rowToolSubItem("EnableCounts"))
                    bag.Properties("spCountType").InitializeValues(rowToolSubItem("spCountType"))
                    bag.Properties("AuthorizedRoles").InitializeValues(rowToolSubItem("AuthorizedRoles"))
                    bag.Properties("RequireLogin").InitializeValues(rowToolSubItem("RequireLogin"))
                    bag.Properties("Release").InitializeValues(rowToolSubItem("Release"))
                    bag.Properties("LastUpdated").InitializeValues(rowToolSubItem("LastUpdated"))
                    bag.Properties("iURL").InitializeValues(rowToolSubItem("iURL"))
                    bag.Properties("ShowTitle").InitializeValues(rowToolSubItem("ShowTitle"))
                    bag.Properties("ShowImage").InitializeValues(rowToolSubItem("ShowImage"))
                    bag.Properties("iCausesValidation").InitializeValues(rowToolSubItem("iCausesValidation"))
                    bag.Properties("iClientSideOnClick").InitializeValues(rowToolSubItem("iClientSideOnClick"))
                    bag.Properties("iCssDown").InitializeValues(rowToolSubItem("iCssDown"))
                    bag.Properties("iCssOver").InitializeValues(rowToolSubItem("iCssOver"))
                    bag.Properties("iHeight").InitializeValues(rowToolSubItem("iHeight"))
                    bag.Properties("iID").InitializeValues(rowToolSubItem("iID"))
                    bag.Properties("iImage").InitializeValues(rowToolSubItem("iImage"))
                    bag.Properties("iImageDown").InitializeValues(rowToolSubItem("iImageDown"))
                    bag.Properties("iImageOver").InitializeValues(rowToolSubItem("iImageOver"))
                    bag.Properties("iIsDisabled").InitializeValues(rowToolSubItem("iIsDisabled"))
                    bag.Properties("iItemType").InitializeValues(rowToolSubItem("iItemType"))
                    bag.Properties("iShortCut").InitializeValues(rowToolSubItem("iShortCut"))
                    bag.Properties("iLIcon").InitializeValues(rowToolSubItem("iLIcon"))
                    bag.Properties("iLIconDown").InitializeValues(rowToolSubItem("iLIconDown"))
                    bag.Properties("iLIconOver").InitializeValues(rowToolSubItem("iLIconOver"))
                    bag.Properties("iLIconWidth").InitializeValues(rowToolSubItem("iLIconWidth"))
                    bag.Properties("iLIconHeight").InitializeValues(rowToolSubItem("iLIconHeight"))
                    bag.Properties("iRIcon").InitializeValues(rowToolSubItem("iRIcon"))
                    bag.Properties("iRIconDown").InitializeValues(rowToolSubItem("iRIconDown"))
                    bag.Properties("iRIconOver").InitializeValues(rowToolSubItem("iRIconOver"))
                    bag.Properties("iRIconWidth").InitializeValues(rowToolSubItem("iRIconWidth"))
                    bag.Properties("iRIconHeight").InitializeValues(rowToolSubItem("iRIconHeight"))
                    bag.Properties("NoWrap").InitializeValues(rowToolSubItem("NoWrap"))
                    bag.Properties("iSearchText").InitializeValues(rowToolSubItem("iSearchText"))
                    bag.Properties("iSCssDown").InitializeValues(rowToolSubItem("iSCssDown"))
                    bag.Properties("iSCssOver").InitializeValues(rowToolSubItem("iSCssOver"))
                    bag.Properties("iSImage").InitializeValues(rowToolSubItem("iSImage"))
                    bag.Properties("iSImageDown").InitializeValues(rowToolSubItem("iSImageDown"))
                    bag.Properties("iSImageOver").InitializeValues(rowToolSubItem("iSImageOver"))
                    bag.Properties("iSLIcon").InitializeValues(rowToolSubItem("iSLIcon"))
                    bag.Properties("iSLIconDown").InitializeValues(rowToolSubItem("iSLIconDown"))
                    bag.Properties("iSLIconOver").InitializeValues(rowToolSubItem("iSLIconOver"))
                    bag.Properties("iSRIcon").InitializeValues(rowToolSubItem("iSRIcon"))
                    bag.Properties("iSRIconDown").InitializeValues(rowToolSubItem("iSRIconDown"))
                    bag.Properties("iSRIconOver").InitializeValues(rowToolSubItem("iSRIconOver"))
                    bag.Properties("iURLTarget").InitializeValues(rowToolSubItem("iURLTarget"))
                    bag.Properties("iCss").InitializeValues(rowToolSubItem("iCss"))
                    bag.Properties("iSCss").InitializeValues(rowToolSubItem("iSCss"))
                    bag.Properties("iTextAlign").InitializeValues(rowToolSubItem("iTextAlign"))
                    bag.Properties("iWidth").InitializeValues(rowToolSubItem("iWidth"))

                    ' AndAlso stops the lookup when aHash is Nothing, so CStr is applied to the ID
                    ' only when a SerialHashTable was supplied. The key is the ID's string form:
                    ' an ID of 42 is looked up as "42".
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(rowToolSubItem("IDToolSubItem"))) Then
                        ' A matching entry supplies the caption through its value member, in place
                        ' of the row's Title. Hashtable.Add throws if the same key is already
                        ' present, and that would send the whole call to the Catch.
                        ht.Add(bag, aHash(CStr(rowToolSubItem("IDToolSubItem"))).value)
                    Else
                        ' Without a matching entry, the raw Title column is stored, which is
                        ' DBNull.Value for a null title.
                        ht.Add(bag, rowToolSubItem("Title"))
                    End If
                Next
            Catch ex As Exception
                ' The exception is published and swallowed as in ToPreviewBag, but here the caller
                ' receives an empty Hashtable instead of Nothing.
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                ht = New Hashtable
            End Try
            ' This is reached after a full loop, an empty table, or the Catch; only the early
            ' return inside the loop yields Nothing.
            Return ht
        End Function

#End Region

    End Class

End Namespace
