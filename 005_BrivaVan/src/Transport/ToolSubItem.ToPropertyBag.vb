' Copies one ToolSubItem's 63 named values into a beldaVan PropertyBag, either from an in-memory
' object or from one row of a DataSet. Both overloads first call the inherited CreatePropertyBag
' to get the bag, passing the default and display property names through. They then fill each bag
' property by name with InitializeValues. The object overload reads this instance's private fields
' when no object is given, and the other object's public properties otherwise; the DataSet
' overload reads columns of the same names from the chosen row. Each overload publishes any
' exception through the Exception Management block and returns Nothing, so a failure partway
' through a fill yields Nothing rather than a partly filled bag.
Option Strict On
Option Explicit On 

Imports System.Web.HttpContext
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport

Partial Public Class ToolSubItem
    Inherits beldaVan.Transport.Base

#Region "Properties"

#End Region

#Region "Functions"

    '---- Add a ToolSubItem Object to the PropertyBag
    Public Function ToPropertyBag(Optional ByRef objToolSubItem As ToolSubItem = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        ' Everything from bag creation to the last copy runs inside this Try, so an error on any
        ' single property abandons the whole bag.
        Try
            ' Declared as Nothing and handed to CreatePropertyBag as its first argument; every
            ' copy below indexes objBag.Properties, so this method depends on that call having set
            ' the bag.
            Dim objBag As beldaVan.Core.Support.PropertyBag = Nothing
            ' A Nothing result from CreatePropertyBag ends the method with Nothing before any
            ' value is copied.
            If CreatePropertyBag(objBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

            ' With no argument (the default Nothing) the bag describes the current instance;
            ' passing another ToolSubItem makes this instance only the source of the bag and the
            ' other object the source of every value.
            If objToolSubItem Is Nothing Then

                ' This branch reads the backing fields directly rather than going through the
                ' public properties, so any logic in a property getter is bypassed here. Each
                ' string key must match a property the bag was created with, and the same key list
                ' appears in all three copy blocks of this file, so adding or renaming a field
                ' means changing every block together.
                objBag.Properties("IDToolSubItem").InitializeValues(_IDToolSubItem)
                objBag.Properties("ToolItemID").InitializeValues(_ToolItemID)
                objBag.Properties("iName").InitializeValues(_iName)
                objBag.Properties("Title").InitializeValues(_Title)
                objBag.Properties("iAlt").InitializeValues(_iAlt)
                objBag.Properties("Sort").InitializeValues(_Sort)
                objBag.Properties("AppendVars").InitializeValues(_AppendVars)
                objBag.Properties("tabType").InitializeValues(_tabType)
                objBag.Properties("tabItemID").InitializeValues(_tabItemID)
                objBag.Properties("Selected").InitializeValues(_Selected)
                objBag.Properties("Internal").InitializeValues(_Internal)
                objBag.Properties("TabID").InitializeValues(_TabID)
                objBag.Properties("ElementsID").InitializeValues(_ElementsID)
                objBag.Properties("PortalID").InitializeValues(_PortalID)
                objBag.Properties("EnableCounts").InitializeValues(_EnableCounts)
                objBag.Properties("spCountType").InitializeValues(_spCountType)
                objBag.Properties("AuthorizedRoles").InitializeValues(_AuthorizedRoles)
                objBag.Properties("RequireLogin").InitializeValues(_RequireLogin)
                objBag.Properties("Release").InitializeValues(_Release)
                objBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                objBag.Properties("iURL").InitializeValues(_iURL)
                objBag.Properties("ShowTitle").InitializeValues(_ShowTitle)
                objBag.Properties("ShowImage").InitializeValues(_ShowImage)
                objBag.Properties("iCausesValidation").InitializeValues(_iCausesValidation)
                objBag.Properties("iClientSideOnClick").InitializeValues(_iClientSideOnClick)
                objBag.Properties("iCssDown").InitializeValues(_iCssDown)
                objBag.Properties("iCssOver").InitializeValues(_iCssOver)
                objBag.Properties("iHeight").InitializeValues(_iHeight)
                objBag.Properties("iID").InitializeValues(_iID)
                objBag.Properties("iImage").InitializeValues(_iImage)
                objBag.Properties("iImageDown").InitializeValues(_iImageDown)
                objBag.Properties("iImageOver").InitializeValues(_iImageOver)
                objBag.Properties("iIsDisabled").InitializeValues(_iIsDisabled)
                objBag.Properties("iItemType").InitializeValues(_iItemType)
                objBag.Properties("iShortCut").InitializeValues(_iShortCut)
                objBag.Properties("iLIcon").InitializeValues(_iLIcon)
                objBag.Properties("iLIconDown").InitializeValues(_iLIconDown)
                objBag.Properties("iLIconOver").InitializeValues(_iLIconOver)
                objBag.Properties("iLIconWidth").InitializeValues(_iLIconWidth)
                objBag.Properties("iLIconHeight").InitializeValues(_iLIconHeight)
                objBag.Properties("iRIcon").InitializeValues(_iRIcon)
                objBag.Properties("iRIconDown").InitializeValues(_iRIconDown)
                objBag.Properties("iRIconOver").InitializeValues(_iRIconOver)
                objBag.Properties("iRIconWidth").InitializeValues(_iRIconWidth)
                objBag.Properties("iRIconHeight").InitializeValues(_iRIconHeight)
                objBag.Properties("NoWrap").InitializeValues(_NoWrap)
                objBag.Properties("iSearchText").InitializeValues(_iSearchText)
                objBag.Properties("iSCssDown").InitializeValues(_iSCssDown)
                objBag.Properties("iSCssOver").InitializeValues(_iSCssOver)
                objBag.Properties("iSImage").InitializeValues(_iSImage)
                objBag.Properties("iSImageDown").InitializeValues(_iSImageDown)
                objBag.Properties("iSImageOver").InitializeValues(_iSImageOver)
                objBag.Properties("iSLIcon").InitializeValues(_iSLIcon)
                objBag.Properties("iSLIconDown").InitializeValues(_iSLIconDown)
                objBag.Properties("iSLIconOver").InitializeValues(_iSLIconOver)
                objBag.Properties("iSRIcon").InitializeValues(_iSRIcon)
                objBag.Properties("iSRIconDown").InitializeValues(_iSRIconDown)
                objBag.Properties("iSRIconOver").InitializeValues(_iSRIconOver)
                objBag.Properties("iURLTarget").InitializeValues(_iURLTarget)
                objBag.Properties("iCss").InitializeValues(_iCss)
                objBag.Properties("iSCss").InitializeValues(_iSCss)
                objBag.Properties("iTextAlign").InitializeValues(_iTextAlign)
                objBag.Properties("iWidth").InitializeValues(_iWidth)
            Else

                ' Here the values come from the argument's public properties, so the bag itself is
                ' created by this instance but its contents come from objToolSubItem.
                objBag.Properties("IDToolSubItem").InitializeValues(objToolSubItem.IDToolSubItem)
                objBag.Properties("ToolItemID").InitializeValues(objToolSubItem.ToolItemID)
                objBag.Properties("iName").InitializeValues(objToolSubItem.iName)
                objBag.Properties("Title").InitializeValues(objToolSubItem.Title)
                objBag.Properties("iAlt").InitializeValues(objToolSubItem.iAlt)
                objBag.Properties("Sort").InitializeValues(objToolSubItem.Sort)
                objBag.Properties("AppendVars").InitializeValues(objToolSubItem.AppendVars)
                objBag.Properties("tabType").InitializeValues(objToolSubItem.tabType)
                objBag.Properties("tabItemID").InitializeValues(objToolSubItem.tabItemID)
                objBag.Properties("Selected").InitializeValues(objToolSubItem.Selected)
                objBag.Properties("Internal").InitializeValues(objToolSubItem.Internal)
                objBag.Properties("TabID").InitializeValues(objToolSubItem.TabID)
                objBag.Properties("ElementsID").InitializeValues(objToolSubItem.ElementsID)
                objBag.Properties("PortalID").InitializeValues(objToolSubItem.PortalID)
                objBag.Properties("EnableCounts").InitializeValues(objToolSubItem.EnableCounts)
                objBag.Properties("spCountType").InitializeValues(objToolSubItem.spCountType)
                objBag.Properties("AuthorizedRoles").InitializeValues(objToolSubItem.AuthorizedRoles)
                objBag.Properties("RequireLogin").InitializeValues(objToolSubItem.RequireLogin)
                objBag.Properties("Release").InitializeValues(objToolSubItem.Release)
                objBag.Properties("LastUpdated").InitializeValues(objToolSubItem.LastUpdated)
                objBag.Properties("iURL").InitializeValues(objToolSubItem.iURL)
                objBag.Properties("ShowTitle").InitializeValues(objToolSubItem.ShowTitle)
                objBag.Properties("ShowImage").InitializeValues(objToolSubItem.ShowImage)
                objBag.Properties("iCausesValidation").InitializeValues(objToolSubItem.iCausesValidation)
                objBag.Properties("iClientSideOnClick").InitializeValues(objToolSubItem.iClientSideOnClick)
                objBag.Properties("iCssDown").InitializeValues(objToolSubItem.iCssDown)
                objBag.Properties("iCssOver").InitializeValues(objToolSubItem.iCssOver)
                objBag.Properties("iHeight").InitializeValues(objToolSubItem.iHeight)
                objBag.Properties("iID").InitializeValues(objToolSubItem.iID)
                objBag.Properties("iImage").InitializeValues(objToolSubItem.iImage)
                objBag.Properties("iImageDown").InitializeValues(objToolSubItem.iImageDown)
                objBag.Properties("iImageOver").InitializeValues(objToolSubItem.iImageOver)
                objBag.Properties("iIsDisabled").InitializeValues(objToolSubItem.iIsDisabled)
                objBag.Properties("iItemType").InitializeValues(objToolSubItem.iItemType)
                objBag.Properties("iShortCut").InitializeValues(objToolSubItem.iShortCut)
                objBag.Properties("iLIcon").InitializeValues(objToolSubItem.iLIcon)
                objBag.Properties("iLIconDown").InitializeValues(objToolSubItem.iLIconDown)
                objBag.Properties("iLIconOver").InitializeValues(objToolSubItem.iLIconOver)
                objBag.Properties("iLIconWidth").InitializeValues(objToolSubItem.iLIconWidth)
                objBag.Properties("iLIconHeight").InitializeValues(objToolSubItem.iLIconHeight)
                objBag.Properties("iRIcon").InitializeValues(objToolSubItem.iRIcon)
                objBag.Properties("iRIconDown").InitializeValues(objToolSubItem.iRIconDown)
                objBag.Properties("iRIconOver").InitializeValues(objToolSubItem.iRIconOver)
                objBag.Properties("iRIconWidth").InitializeValues(objToolSubItem.iRIconWidth)
                objBag.Properties("iRIconHeight").InitializeValues(objToolSubItem.iRIconHeight)
                objBag.Properties("NoWrap").InitializeValues(objToolSubItem.NoWrap)
                objBag.Properties("iSearchText").InitializeValues(objToolSubItem.iSearchText)
                objBag.Properties("iSCssDown").InitializeValues(objToolSubItem.iSCssDown)
                objBag.Properties("iSCssOver").InitializeValues(objToolSubItem.iSCssOver)
                objBag.Properties("iSImage").InitializeValues(objToolSubItem.iSImage)
                objBag.Properties("iSImageDown").InitializeValues(objToolSubItem.iSImageDown)
                objBag.Properties("iSImageOver").InitializeValues(objToolSubItem.iSImageOver)
                objBag.Properties("iSLIcon").InitializeValues(objToolSubItem.iSLIcon)
                objBag.Properties("iSLIconDown").InitializeValues(objToolSubItem.iSLIconDown)
                objBag.Properties("iSLIconOver").InitializeValues(objToolSubItem.iSLIconOver)
                objBag.Properties("iSRIcon").InitializeValues(objToolSubItem.iSRIcon)
                objBag.Properties("iSRIconDown").InitializeValues(objToolSubItem.iSRIconDown)
                objBag.Properties("iSRIconOver").InitializeValues(objToolSubItem.iSRIconOver)
                objBag.Properties("iURLTarget").InitializeValues(objToolSubItem.iURLTarget)
                objBag.Properties("iCss").InitializeValues(objToolSubItem.iCss)
                objBag.Properties("iSCss").InitializeValues(objToolSubItem.iSCss)
                objBag.Properties("iTextAlign").InitializeValues(objToolSubItem.iTextAlign)
                ' This closes the third copy of the key list; the three blocks must stay in step
                ' for both overloads to give the same bag for the same item.
                objBag.Properties("iWidth").InitializeValues(objToolSubItem.iWidth)
            End If
            ' Reached only when every InitializeValues call above has succeeded.
            Return objBag

        Catch ex As Exception
            ' Publish hands the exception to the Exception Management block's configured
            ' publishers instead of rethrowing it, so callers must test the result for Nothing to
            ' detect a failure.
            ExceptionManager.Publish(ex)
            Return Nothing
        End Try

    End Function

    '---- Add a ToolSubItem Object from the Database to the PropertyBag
    Public Function ToPropertyBag(ByRef dsToolSubItem As DataSet, Optional ByVal RowIndex As Integer = 0, _
                                    Optional ByVal TableIndex As Integer = 0, _
                                    Optional ByVal DefaultProperty As String = Nothing, _
                                    Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        Dim objBag As beldaVan.Core.Support.PropertyBag = Nothing
        ' A Nothing DataSet returns the bag straight from CreatePropertyBag with no row values,
        ' and passes Nothing for both the default and the display property even when the caller
        ' supplied names. This call sits outside the Try, so an exception from it reaches the
        ' caller instead of being published.
        If dsToolSubItem Is Nothing Then Return CreatePropertyBag(objBag, Nothing, Nothing)
        Dim bResetProgressBar As Boolean = True
        Try
            ' This is the same creation step as in the object overload, this time with the
            ' caller's default and display names; a Nothing result returns Nothing.
            If CreatePropertyBag(objBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            ' The view is built over the whole table with no filter or sort, so RowIndex counts
            ' rows in table order. Because a default DataView shows current rows only, deleted
            ' rows are not counted. A TableIndex outside the table collection throws here, and the
            ' Catch returns Nothing.
            Dim objView As New DataView(dsToolSubItem.Tables(TableIndex))
            ' A RowIndex at or past the end leaves the bag as CreatePropertyBag made it. For
            ' example, with 3 visible rows, RowIndex 2 fills from the last row, while RowIndex 3
            ' skips the block and still returns the bag. A negative index passes this test, since
            ' Count is never below zero, and Item then throws, so the result is Nothing.
            If objView.Count > RowIndex Then
                ' The DataRowView presents the row as the view sees it; indexing it by column name
                ' below reads each column's current value.
                Dim drv As DataRowView = objView.Item(RowIndex)
                ' Each column is read under the same name as its bag property. A column missing
                ' from the table makes the indexer throw, which ends in Nothing. A database NULL
                ' arrives as DBNull.Value, and its handling is left to InitializeValues. Under
                ' Option Strict these calls compile with the Object values the DataRowView indexer
                ' returns, so no field types are checked here.
                objBag.Properties("IDToolSubItem").InitializeValues(drv("IDToolSubItem"))
                objBag.Properties("ToolItemID").InitializeValues(drv("ToolItemID"))
                objBag.Properties("iName").InitializeValues(drv("iName"))
                objBag.Properties("Title").InitializeValues(drv("Title"))
                objBag.Properties("iAlt").InitializeValues(drv("iAlt"))
                objBag.Properties("Sort").InitializeValues(drv("Sort"))
                objBag.Properties("AppendVars").InitializeValues(drv("AppendVars"))
                objBag.Properties("tabType").InitializeValues(drv("tabType"))
                objBag.Properties("tabItemID").InitializeValues(drv("tabItemID"))
                objBag.Properties("Selected").InitializeValues(drv("Selected"))
                objBag.Properties("Internal").InitializeValues(drv("Internal"))
                objBag.Properties("TabID").InitializeValues(drv("TabID"))
                objBag.Properties("ElementsID").InitializeValues(drv("ElementsID"))
                objBag.Properties("PortalID").InitializeValues(drv("PortalID"))
                objBag.Properties("EnableCounts").InitializeValues(drv("EnableCounts"))
                objBag.Properties("spCountType").InitializeValues(drv("spCountType"))
                objBag.Properties("AuthorizedRoles").InitializeValues(drv("AuthorizedRoles"))
                objBag.Properties("RequireLogin").InitializeValues(drv("RequireLogin"))
                objBag.Properties("Release").InitializeValues(drv("Release"))
                objBag.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
                objBag.Properties("iURL").InitializeValues(drv("iURL"))
                objBag.Properties("ShowTitle").InitializeValues(drv("ShowTitle"))
                objBag.Properties("ShowImage").InitializeValues(drv("ShowImage"))
                objBag.Properties("iCausesValidation").InitializeValues(drv("iCausesValidation"))
                objBag.Properties("iClientSideOnClick").InitializeValues(drv("iClientSideOnClick"))
                objBag.Properties("iCssDown").InitializeValues(drv("iCssDown"))
                objBag.Properties("iCssOver").InitializeValues(drv("iCssOver"))
                objBag.Properties("iHeight").InitializeValues(drv("iHeight"))
                objBag.Properties("iID").InitializeValues(drv("iID"))
                objBag.Properties("iImage").InitializeValues(drv("iImage"))
                objBag.Properties("iImageDown").InitializeValues(drv("iImageDown"))
                objBag.Properties("iImageOver").InitializeValues(drv("iImageOver"))
                objBag.Properties("iIsDisabled").InitializeValues(drv("iIsDisabled"))
                objBag.Properties("iItemType").InitializeValues(drv("iItemType"))
                objBag.Properties("iShortCut").InitializeValues(drv("iShortCut"))
                objBag.Properties("iLIcon").InitializeValues(drv("iLIcon"))
                objBag.Properties("iLIconDown").InitializeValues(drv("iLIconDown"))
                objBag.Properties("iLIconOver").InitializeValues(drv("iLIconOver"))
                objBag.Properties("iLIconWidth").InitializeValues(drv("iLIconWidth"))
                objBag.Properties("iLIconHeight").InitializeValues(drv("iLIconHeight"))
                objBag.Properties("iRIcon").InitializeValues(drv("iRIcon"))
                objBag.Properties("iRIconDown").InitializeValues(drv("iRIconDown"))
                objBag.Properties("iRIconOver").InitializeValues(drv("iRIconOver"))
                objBag.Properties("iRIconWidth").InitializeValues(drv("iRIconWidth"))
                objBag.Properties("iRIconHeight").InitializeValues(drv("iRIconHeight"))
                objBag.Properties("NoWrap").InitializeValues(drv("NoWrap"))
                objBag.Properties("iSearchText").InitializeValues(drv("iSearchText"))
                objBag.Properties("iSCssDown").InitializeValues(drv("iSCssDown"))
                objBag.Properties("iSCssOver").InitializeValues(drv("iSCssOver"))
                objBag.Properties("iSImage").InitializeValues(drv("iSImage"))
                objBag.Properties("iSImageDown").InitializeValues(drv("iSImageDown"))
                objBag.Properties("iSImageOver").InitializeValues(drv("iSImageOver"))
                objBag.Properties("iSLIcon").InitializeValues(drv("iSLIcon"))
                objBag.Properties("iSLIconDown").InitializeValues(drv("iSLIconDown"))
                objBag.Properties("iSLIconOver").InitializeValues(drv("iSLIconOver"))
                objBag.Properties("iSRIcon").InitializeValues(drv("iSRIcon"))
                objBag.Properties("iSRIconDown").InitializeValues(drv("iSRIconDown"))
                objBag.Properties("iSRIconOver").InitializeValues(drv("iSRIconOver"))
                objBag.Properties("iURLTarget").InitializeValues(drv("iURLTarget"))
                objBag.Properties("iCss").InitializeValues(drv("iCss"))
                objBag.Properties("iSCss").InitializeValues(drv("iSCss"))
                objBag.Properties("iTextAlign").InitializeValues(drv("iTextAlign"))
                ' Like the object overload, the row copy ends with iWidth; a name added to the
                ' other blocks but not to this one stays unfilled when the bag comes from a
                ' DataSet.
                objBag.Properties("iWidth").InitializeValues(drv("iWidth"))
            End If
            ' The bag is returned whether or not a row was copied, so a bag without row values
            ' does not mean the lookup failed with an error.
            Return objBag

        Catch ex As Exception
            ' As in the object overload, any failure after the Nothing-DataSet check is published
            ' and turned into Nothing.
            ExceptionManager.Publish(ex)
            Return Nothing
        End Try

    End Function

#End Region

End Class
End Namespace
