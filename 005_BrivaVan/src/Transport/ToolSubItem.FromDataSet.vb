' Moves tool sub-item data between ADO.NET DataSets and ToolSubItem objects. FromDataSet reads a
' table either into the current instance's fields or, when the caller passes an array, into one
' new ToolSubItem per row built through Fill. CreateDataset produces an empty DataSet whose single
' "ToolSubItem" table has the same column names and matching .NET types that FromDataSet reads,
' keyed on IDToolSubItem. Both methods report success as a Boolean and publish exceptions through
' ExceptionManager instead of rethrowing. Renaming a column or reordering Fill's parameters means
' changing both methods together.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports System.Web.HttpContext
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports beldaVan.Transport

Namespace Transport
    Partial Public Class ToolSubItem
        Inherits beldaVan.Transport.Base

#Region "Private"
#End Region

#Region "Public"

        ''' <summary>
        ''' The mode depends only on whether objToolSubItem is Nothing, not on its length. Leaving
        ''' it at its default loads the first row into this instance. Passing any array, even an
        ''' empty one, makes the method replace it through ByRef with a new array holding every row.
        ''' TableIndex chooses the table, and the default 0 is the table CreateDataset builds.
        ''' </summary>
        Public Function FromDataSet(ByRef dsToolSubItem As DataSet, Optional ByRef objToolSubItem() As ToolSubItem = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            ' A Nothing DataSet returns False at once, without publishing anything and without
            ' touching objToolSubItem.
            If dsToolSubItem Is Nothing Then
                Return False
            End If

            ' Stays True unless the table is empty or an exception is caught, so True means every
            ' row that was read converted without error.
            Dim bolFromDataSet As Boolean = True

            Try

                ' An out-of-range TableIndex throws here and is caught below, so it becomes a
                ' False result. The unfiltered DataView uses the default CurrentRows state, so
                ' rows marked Deleted are not counted or read.
                Dim dvToolSubItem As DataView = New DataView(dsToolSubItem.Tables(TableIndex))

                If dvToolSubItem.Count > 0 Then
                    Dim intRow As Integer = 0

                    ' In single-instance mode only view row 0 is used. With three rows, rows 1 and
                    ' 2 are ignored and nothing reports that they were skipped.
                    If objToolSubItem Is Nothing Then
                        Dim drwToolSubItem As DataRowView = dvToolSubItem(0)
                        ' Each conversion throws on a missing column or on DBNull, because CInt,
                        ' CStr, CBool and CDate do not accept DBNull. Fields assigned before the
                        ' failing column keep their new values, so a False result can leave this
                        ' instance partly overwritten.
                        _IDToolSubItem = CInt(drwToolSubItem("IDToolSubItem"))
                        _ToolItemID = CInt(drwToolSubItem("ToolItemID"))
                        _iName = CStr(drwToolSubItem("iName"))
                        _Title = CStr(drwToolSubItem("Title"))
                        _iAlt = CStr(drwToolSubItem("iAlt"))
                        _Sort = CInt(drwToolSubItem("Sort"))
                        _AppendVars = CStr(drwToolSubItem("AppendVars"))
                        _tabType = CInt(drwToolSubItem("tabType"))
                        _tabItemID = CInt(drwToolSubItem("tabItemID"))
                        _Selected = CInt(drwToolSubItem("Selected"))
                        ' Boolean columns go through CBool. A source that stores these flags as
                        ' integers still converts, with any nonzero value becoming True.
                        _Internal = CBool(drwToolSubItem("Internal"))
                        _TabID = CInt(drwToolSubItem("TabID"))
                        _ElementsID = CInt(drwToolSubItem("ElementsID"))
                        _PortalID = CInt(drwToolSubItem("PortalID"))
                        _EnableCounts = CInt(drwToolSubItem("EnableCounts"))
                        _spCountType = CStr(drwToolSubItem("spCountType"))
                        _AuthorizedRoles = CStr(drwToolSubItem("AuthorizedRoles"))
                        _RequireLogin = CInt(drwToolSubItem("RequireLogin"))
                        _Release = CInt(drwToolSubItem("Release"))
                        ' LastUpdated must hold something CDate can convert. A DateTime column, as
                        ' CreateDataset defines it, passes straight through.
                        _LastUpdated = CDate(drwToolSubItem("LastUpdated"))
                        _iURL = CStr(drwToolSubItem("iURL"))
                        _ShowTitle = CBool(drwToolSubItem("ShowTitle"))
                        _ShowImage = CBool(drwToolSubItem("ShowImage"))
                        _iCausesValidation = CBool(drwToolSubItem("iCausesValidation"))
                        _iClientSideOnClick = CStr(drwToolSubItem("iClientSideOnClick"))
                        _iCssDown = CStr(drwToolSubItem("iCssDown"))
                        _iCssOver = CStr(drwToolSubItem("iCssOver"))
                        _iHeight = CStr(drwToolSubItem("iHeight"))
                        _iID = CStr(drwToolSubItem("iID"))
                        _iImage = CStr(drwToolSubItem("iImage"))
                        _iImageDown = CStr(drwToolSubItem("iImageDown"))
                        _iImageOver = CStr(drwToolSubItem("iImageOver"))
                        _iIsDisabled = CBool(drwToolSubItem("iIsDisabled"))
                        _iItemType = CInt(drwToolSubItem("iItemType"))
                        _iShortCut = CStr(drwToolSubItem("iShortCut"))
                        _iLIcon = CStr(drwToolSubItem("iLIcon"))
                        _iLIconDown = CStr(drwToolSubItem("iLIconDown"))
                        _iLIconOver = CStr(drwToolSubItem("iLIconOver"))
                        _iLIconWidth = CInt(drwToolSubItem("iLIconWidth"))
                        _iLIconHeight = CInt(drwToolSubItem("iLIconHeight"))
                        _iRIcon = CStr(drwToolSubItem("iRIcon"))
                        _iRIconDown = CStr(drwToolSubItem("iRIconDown"))
                        _iRIconOver = CStr(drwToolSubItem("iRIconOver"))
                        _iRIconWidth = CInt(drwToolSubItem("iRIconWidth"))
                        _iRIconHeight = CInt(drwToolSubItem("iRIconHeight"))
                        _NoWrap = CBool(drwToolSubItem("NoWrap"))
                        _iSearchText = CStr(drwToolSubItem("iSearchText"))
                        _iSCssDown = CStr(drwToolSubItem("iSCssDown"))
                        _iSCssOver = CStr(drwToolSubItem("iSCssOver"))
                        _iSImage = CStr(drwToolSubItem("iSImage"))
                        _iSImageDown = CStr(drwToolSubItem("iSImageDown"))
                        _iSImageOver = CStr(drwToolSubItem("iSImageOver"))
                        _iSLIcon = CStr(drwToolSubItem("iSLIcon"))
                        _iSLIconDown = CStr(drwToolSubItem("iSLIconDown"))
                        _iSLIconOver = CStr(drwToolSubItem("iSLIconOver"))
                        _iSRIcon = CStr(drwToolSubItem("iSRIcon"))
                        _iSRIconDown = CStr(drwToolSubItem("iSRIconDown"))
                        _iSRIconOver = CStr(drwToolSubItem("iSRIconOver"))
                        _iURLTarget = CStr(drwToolSubItem("iURLTarget"))
                        _iCss = CStr(drwToolSubItem("iCss"))
                        _iSCss = CStr(drwToolSubItem("iSCss"))
                        _iTextAlign = CInt(drwToolSubItem("iTextAlign"))
                        _iWidth = CStr(drwToolSubItem("iWidth"))
                    Else
                        ' The array is sized Count - 1 because VB's ReDim takes the upper bound,
                        ' so three rows give slots 0 to 2. Any array the caller passed is
                        ' discarded, not filled in place.
                        ReDim objToolSubItem(dvToolSubItem.Count - 1)

                        ' The For Each walks the view in its unsorted row order, so array
                        ' positions follow the table's row order.
                        For Each drwToolSubItem As DataRowView In dvToolSubItem
                            ' Each slot gets a fresh instance, so the array elements never share
                            ' state with this object or with each other.
                            objToolSubItem(intRow) = New ToolSubItem
                            ' Arguments are positional and follow the same column order as the
                            ' single-row branch above. Fill's parameter list must keep this order,
                            ' or values land in the wrong fields without any error wherever the
                            ' types happen to be compatible.
                            objToolSubItem(intRow).Fill(CInt(drwToolSubItem("IDToolSubItem")), CInt(drwToolSubItem("ToolItemID")), CStr(drwToolSubItem("iName")), CStr(drwToolSubItem("Title")), CStr(drwToolSubItem("iAlt")), CInt(drwToolSubItem("Sort")), CStr(drwToolSubItem("AppendVars")), CInt(drwToolSubItem("tabType")), CInt(drwToolSubItem("tabItemID")), CInt(drwToolSubItem("Selected")), CBool(drwToolSubItem("Internal")), CInt(drwToolSubItem("TabID")), CInt(drwToolSubItem("ElementsID")), CInt(drwToolSubItem("PortalID")), CInt(drwToolSubItem("EnableCounts")), CStr(drwToolSubItem("spCountType")), CStr(drwToolSubItem("AuthorizedRoles")), CInt(drwToolSubItem("RequireLogin")), CInt(drwToolSubItem("Release")), CDate(drwToolSubItem("LastUpdated")), CStr(drwToolSubItem("iURL")), CBool(drwToolSubItem("ShowTitle")), CBool(drwToolSubItem("ShowImage")), CBool(drwToolSubItem("iCausesValidation")), CStr(drwToolSubItem("iClientSideOnClick")), CStr(drwToolSubItem("iCssDown")), CStr(drwToolSubItem("iCssOver")), CStr(drwToolSubItem("iHeight")), CStr(drwToolSubItem("iID")), CStr(drwToolSubItem("iImage")), CStr(drwToolSubItem("iImageDown")), CStr(drwToolSubItem("iImageOver")), CBool(drwToolSubItem("iIsDisabled")), CInt(drwToolSubItem("iItemType")), CStr(drwToolSubItem("iShortCut")), CStr(drwToolSubItem("iLIcon")), CStr(drwToolSubItem("iLIconDown")), CStr(drwToolSubItem("iLIconOver")), CInt(drwToolSubItem("iLIconWidth")), CInt(drwToolSubItem("iLIconHeight")), CStr(drwToolSubItem("iRIcon")), CStr(drwToolSubItem("iRIconDown")), CStr(drwToolSubItem("iRIconOver")), CInt(drwToolSubItem("iRIconWidth")), CInt(drwToolSubItem("iRIconHeight")), CBool(drwToolSubItem("NoWrap")), CStr(drwToolSubItem("iSearchText")), CStr(drwToolSubItem("iSCssDown")), CStr(drwToolSubItem("iSCssOver")), CStr(drwToolSubItem("iSImage")), CStr(drwToolSubItem("iSImageDown")), CStr(drwToolSubItem("iSImageOver")), CStr(drwToolSubItem("iSLIcon")), CStr(drwToolSubItem("iSLIconDown")), CStr(drwToolSubItem("iSLIconOver")), CStr(drwToolSubItem("iSRIcon")), CStr(drwToolSubItem("iSRIconDown")), CStr(drwToolSubItem("iSRIconOver")), CStr(drwToolSubItem("iURLTarget")), CStr(drwToolSubItem("iCss")), CStr(drwToolSubItem("iSCss")), CInt(drwToolSubItem("iTextAlign")), CStr(drwToolSubItem("iWidth")))

                            ' intRow is the next free slot and equals the number of rows converted
                            ' so far.
                            intRow = intRow + 1
                        Next

                    End If
                Else
                    ' An empty table sets the caller's array to Nothing in either mode and returns
                    ' False. In single-instance mode this object's fields stay as they were.
                    objToolSubItem = Nothing
                    bolFromDataSet = False
                End If

            Catch ex As Exception
                ' If a row fails in array mode, the array has already been reallocated. Slots
                ' before the failing row hold converted items, and the failing slot and every
                ' later slot are Nothing or only partly filled, so callers must check the Boolean
                ' before using the array.
                ExceptionManager.Publish(ex)
                bolFromDataSet = False
            End Try

            ' False covers a Nothing DataSet, an empty table and any caught exception alike.
            Return bolFromDataSet
        End Function

        ''' <summary>
        ''' Replaces the caller's reference with a new DataSet whose table has no rows. Callers add
        ''' rows and can then pass the set to FromDataSet with the default TableIndex, since this is
        ''' its only table.
        ''' </summary>
        Public Function CreateDataset(ByRef dsToolSubItem As DataSet) As Boolean
            Dim bolCreateDataset As Boolean = True

            Try
                ' The caller's variable points at the new DataSet from here on, so a later failure
                ' still leaves it referencing a partly built schema.
                dsToolSubItem = New DataSet
                Dim tbl As DataTable = dsToolSubItem.Tables.Add("ToolSubItem")
                ' colID is kept so that the primary key can be set once every column has been
                ' added.
                Dim colID As DataColumn = tbl.Columns.Add("IDToolSubItem", Type.GetType("System.Int32"))
                tbl.Columns.Add("ToolItemID", Type.GetType("System.Int32"))
                tbl.Columns.Add("iName", Type.GetType("System.String"))
                tbl.Columns.Add("Title", Type.GetType("System.String"))
                tbl.Columns.Add("iAlt", Type.GetType("System.String"))
                tbl.Columns.Add("Sort", Type.GetType("System.Int32"))
                tbl.Columns.Add("AppendVars", Type.GetType("System.String"))
                tbl.Columns.Add("tabType", Type.GetType("System.Int32"))
                tbl.Columns.Add("tabItemID", Type.GetType("System.Int32"))
                tbl.Columns.Add("Selected", Type.GetType("System.Int32"))
                ' Boolean columns here match the CBool conversions in FromDataSet, and Int32
                ' columns match CInt.
                tbl.Columns.Add("Internal", Type.GetType("System.Boolean"))
                tbl.Columns.Add("TabID", Type.GetType("System.Int32"))
                tbl.Columns.Add("ElementsID", Type.GetType("System.Int32"))
                tbl.Columns.Add("PortalID", Type.GetType("System.Int32"))
                tbl.Columns.Add("EnableCounts", Type.GetType("System.Int32"))
                tbl.Columns.Add("spCountType", Type.GetType("System.String"))
                tbl.Columns.Add("AuthorizedRoles", Type.GetType("System.String"))
                tbl.Columns.Add("RequireLogin", Type.GetType("System.Int32"))
                tbl.Columns.Add("Release", Type.GetType("System.Int32"))
                ' A DateTime type keeps CDate in FromDataSet from having to parse text.
                tbl.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
                tbl.Columns.Add("iURL", Type.GetType("System.String"))
                tbl.Columns.Add("ShowTitle", Type.GetType("System.Boolean"))
                tbl.Columns.Add("ShowImage", Type.GetType("System.Boolean"))
                tbl.Columns.Add("iCausesValidation", Type.GetType("System.Boolean"))
                tbl.Columns.Add("iClientSideOnClick", Type.GetType("System.String"))
                tbl.Columns.Add("iCssDown", Type.GetType("System.String"))
                tbl.Columns.Add("iCssOver", Type.GetType("System.String"))
                ' iHeight and iWidth are strings, while the icon sizes are Int32. That mirrors the
                ' CStr and CInt conversions FromDataSet uses for them.
                tbl.Columns.Add("iHeight", Type.GetType("System.String"))
                tbl.Columns.Add("iID", Type.GetType("System.String"))
                tbl.Columns.Add("iImage", Type.GetType("System.String"))
                tbl.Columns.Add("iImageDown", Type.GetType("System.String"))
                tbl.Columns.Add("iImageOver", Type.GetType("System.String"))
                tbl.Columns.Add("iIsDisabled", Type.GetType("System.Boolean"))
                tbl.Columns.Add("iItemType", Type.GetType("System.Int32"))
                tbl.Columns.Add("iShortCut", Type.GetType("System.String"))
                tbl.Columns.Add("iLIcon", Type.GetType("System.String"))
                tbl.Columns.Add("iLIconDown", Type.GetType("System.String"))
                tbl.Columns.Add("iLIconOver", Type.GetType("System.String"))
                tbl.Columns.Add("iLIconWidth", Type.GetType("System.Int32"))
                tbl.Columns.Add("iLIconHeight", Type.GetType("System.Int32"))
                tbl.Columns.Add("iRIcon", Type.GetType("System.String"))
                tbl.Columns.Add("iRIconDown", Type.GetType("System.String"))
                tbl.Columns.Add("iRIconOver", Type.GetType("System.String"))
                tbl.Columns.Add("iRIconWidth", Type.GetType("System.Int32"))
                tbl.Columns.Add("iRIconHeight", Type.GetType("System.Int32"))
                tbl.Columns.Add("NoWrap", Type.GetType("System.Boolean"))
                tbl.Columns.Add("iSearchText", Type.GetType("System.String"))
                tbl.Columns.Add("iSCssDown", Type.GetType("System.String"))
                tbl.Columns.Add("iSCssOver", Type.GetType("System.String"))
                tbl.Columns.Add("iSImage", Type.GetType("System.String"))
                tbl.Columns.Add("iSImageDown", Type.GetType("System.String"))
                tbl.Columns.Add("iSImageOver", Type.GetType("System.String"))
                tbl.Columns.Add("iSLIcon", Type.GetType("System.String"))
                tbl.Columns.Add("iSLIconDown", Type.GetType("System.String"))
                tbl.Columns.Add("iSLIconOver", Type.GetType("System.String"))
                tbl.Columns.Add("iSRIcon", Type.GetType("System.String"))
                tbl.Columns.Add("iSRIconDown", Type.GetType("System.String"))
                tbl.Columns.Add("iSRIconOver", Type.GetType("System.String"))
                tbl.Columns.Add("iURLTarget", Type.GetType("System.String"))
                tbl.Columns.Add("iCss", Type.GetType("System.String"))
                tbl.Columns.Add("iSCss", Type.GetType("System.String"))
                tbl.Columns.Add("iTextAlign", Type.GetType("System.Int32"))
                tbl.Columns.Add("iWidth", Type.GetType("System.String"))
                ' Setting the primary key makes IDToolSubItem unique and disallows DBNull in it.
                ' Adding a second row with an existing ID therefore throws a ConstraintException
                ' when the row is added.
                tbl.PrimaryKey = New DataColumn() {colID}
            Catch ex As Exception
                ' Any schema error, such as a duplicate column name, is published here instead of
                ' being thrown to the caller.
                ExceptionManager.Publish(ex)
                bolCreateDataset = False
            End Try

            ' True means the table and key were created in full. False leaves the caller holding
            ' whatever DataSet was built before the failure.
            Return bolCreateDataset
        End Function
#End Region
    End Class

End Namespace
