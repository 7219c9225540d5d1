' Converts the menu-item rows for one parent item into an array of Transport.MenuItem objects,
' taking its rows from GetMenuItemDS with the same parent, portal and show-all arguments. Each row
' of the first result table becomes one object, built by casting every column in a fixed order to
' the constructor's parameter types. Callers get Nothing both when no rows come back and when
' loading or casting fails, so a Nothing result alone cannot tell those cases apart.
Option Strict On
Option Explicit On
Imports System.Web
Imports BrivaVan.Shared
Imports BrivaVan.Transport

Namespace Data
Partial Public Class MenuBarDB
    Inherits beldaVan.Data.Base

#Region "Methods: Select"



#Region "Get ParentItems"

    ''' <summary>
    ''' The optional portalID and ShowAll values are passed unchanged to GetMenuItemDS, so their
    ''' defaults of -1 and False only mean what that method does with them.
    ''' </summary>
    Public Function GetMenuItemOBJ(ByVal ParentItemID As Integer, Optional ByVal portalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As Transport.MenuItem()
        'OBJECT
        Try

            ' Any failure here, or a dataset with no tables at Tables(0), lands in the Catch block
            ' below rather than reaching the caller directly.
            Dim ds As DataSet = GetMenuItemDS(ParentItemID, portalID, ShowAll)
            ' No filter or sort is set on the view, so the array keeps the row order of the table
            ' as GetMenuItemDS returned it.
            Dim dv As New DataView(ds.Tables(0))
            ' Declared outside the loop because the For Each below reuses this variable instead of
            ' declaring its own.
            Dim r As DataRowView
            '
            ' ONLY CREATE OBJECTS IF Rows found
            ' to prevent ambiguous DATA ERRORS When looping thru dataView
            '
            If dv.Count > 0 Then
                ' In VB the bound is the highest index, not the length, so three rows give
                ' list(2), with slots 0 to 2 and no empty slot at the end.
                Dim list(dv.Count - 1) As Transport.MenuItem
                ' This index runs alongside the For Each, because DataRowView gives no position of
                ' its own; it ends equal to dv.Count.
                Dim i As Integer = 0
                ' Casts each row in turn; one failed row discards every object already built,
                ' since the Catch returns Nothing instead of a partial array.
                For Each r In dv
                    ' Arguments are passed by position, so this column order must match the
                    ' MenuItem constructor's parameter order exactly, and adding or moving a
                    ' column means changing both. With Option Strict On each Object value needs
                    ' this explicit CType, and a DBNull in any column makes the cast throw
                    ' InvalidCastException, which sends the whole call to the Catch block.
                    list(i) = New Transport.MenuItem( _
                    CType(r("IDMenuItem"), Integer), _
                    CType(r("iName"), String), _
                    CType(r("Title"), String), _
                    CType(r("StartItemID"), Integer), _
                    CType(r("ParentItemID"), Integer), _
                    CType(r("Sort"), Integer), _
                    CType(r("AppendVars"), String), _
                    CType(r("tabType"), Integer), _
                    CType(r("tabItemID"), Integer), _
                    CType(r("Selected"), Integer), _
                    CType(r("Internal"), Boolean), _
                    CType(r("TabID"), Integer), _
                    CType(r("ElementsID"), Integer), _
                    CType(r("PortalID"), Integer), _
                    CType(r("EnableCounts"), Integer), _
                    CType(r("spCountType"), String), _
                    CType(r("AuthorizedRoles"), String), _
                    CType(r("Release"), Integer), _
                    CType(r("LastUpdated"), DateTime), _
                    CType(r("RequireLogin"), Integer), _
                    CType(r("ShowTitle"), Boolean), _
                    CType(r("ShowImage"), Boolean), _
                    CType(r("gChildSelectedCss"), String), _
                    CType(r("gExpandDirection"), Integer), _
                    CType(r("gExpandEffect"), Integer), _
                    CType(r("gExpandOffsetX"), Integer), _
                    CType(r("gExpandOffsetY"), Integer), _
                    CType(r("gOrientation"), Integer), _
                    CType(r("iChildExpandedCss"), String), _
                    CType(r("iChildExpandedImage"), String), _
                    CType(r("iChildExpandedLIcon"), String), _
                    CType(r("iChildExpandedRIcon"), String), _
                    CType(r("iChildSelectedCss"), String), _
                    CType(r("iChildSelectedCssDown"), String), _
                    CType(r("iChildSelectedCssOver"), String), _
                    CType(r("iChildSelectedImage"), String), _
                    CType(r("iChildSelectedImageDown"), String), _
                    CType(r("iChildSelectedImageOver"), String), _
                    CType(r("iChildRSelectedIcon"), String), _
                    CType(r("iChildRSelectedIconDown"), String), _
                    CType(r("iChildRSelectedIconOver"), String), _
                    CType(r("iChildLSelectedIcon"), String), _
                    CType(r("iChildLSelectedIconDown"), String), _
                    CType(r("iChildLSelectedIconOver"), String), _
                    CType(r("gCss"), String), _
                    CType(r("gHeight"), String), _
                    CType(r("GroupID"), String), _
                    CType(r("gItemSpacing"), Integer), _
                    CType(r("gSelectedCss"), String), _
                    CType(r("gWidth"), String), _
                    CType(r("iAlt"), String), _
                    CType(r("iCausesValidation"), Boolean), _
                    CType(r("iClientSideOnClick"), String), _
                    CType(r("iCss"), String), _
                    CType(r("iCssDown"), String), _
                    CType(r("iCssOver"), String), _
                    CType(r("iHeight"), String), _
                    CType(r("iID"), String), _
                    CType(r("iImage"), String), _
                    CType(r("iImageDown"), String), _
                    CType(r("iImageOver"), String), _
                    CType(r("iIsDisabled"), Boolean), _
                    CType(r("iItemType"), Integer), _
                    CType(r("iShortCut"), String), _
                    CType(r("iLIcon"), String), _
                    CType(r("iLIconDown"), String), _
                    CType(r("iLIconOver"), String), _
                    CType(r("iLIconWidth"), Integer), _
                    CType(r("iLIconHeight"), Integer), _
                    CType(r("iRIcon"), String), _
                     CType(r("iRIconDown"), String), _
                      CType(r("iRIconOver"), String), _
                    CType(r("iRIconWidth"), Integer), _
                    CType(r("iRIconHeight"), Integer), _
                    CType(r("NoWrap"), Boolean), _
                    CType(r("iSearchText"), String), _
                    CType(r("iSCss"), String), _
                    CType(r("iSCssDown"), String), _
                    CType(r("iSCssOver"), String), _
                    CType(r("iSImage"), String), _
                    CType(r("iSImageDown"), String), _
                    CType(r("iSImageOver"), String), _
                    CType(r("iSLIcon"), String), _
                    CType(r("iSLIconDown"), String), _
                    CType(r("iSLIconOver"), String), _
                    CType(r("iSRIcon"), String), _
                    CType(r("iSRIconDown"), String), _
                    CType(r("iSRIconOver"), String), _
                    CType(r("iTextAlign"), Integer), _
                    CType(r("iURL"), String), _
                    CType(r("iURLTarget"), String), _
                    CType(r("iWidth"), String))
                    '
                    ' INCREMENT INDEX
                    i += 1
                Next
                ' The array always has exactly one element per row, and none is left as Nothing.
                Return list
            Else
                '
                ' NO Records FOUND
                ' 
                Return Nothing
            End If
        Catch ex As Exception
            ' ThrowErrors selects between passing the exception on through RaiseError and only
            ' logging it.
            If ThrowErrors Then
                ' Whatever RaiseError does, if it returns normally the function still falls
                ' through to Return Nothing below.
                RaiseError(Me, ex)
            Else
                'Log error message into event log 
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' force blank
            Return Nothing
        End Try
    End Function

#End Region

#End Region

End Class
End Namespace
