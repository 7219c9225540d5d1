' Converts menu item data between an ADO.NET DataSet and MenuItem objects. FromDataSet reads one
' table either into the current instance (first row only) or into a new array with one MenuItem
' per row, filled through Fill. CreateDataset builds an empty DataSet whose "MenuItem" table has
' the same column names and types that FromDataSet reads. The column list in both methods and the
' argument order passed to Fill must stay in step. Errors raised inside the Try blocks are
' published through ExceptionManager and not rethrown, so callers see failure only as a False
' return value.
Option Explicit On 

Imports beldaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Xml.Serialization
Imports System.Web.HttpContext


Namespace Transport

Partial Public Class MenuItem
    Inherits Base
    Implements IConvertible

#Region "Properties"

#End Region

#Region "Methods"
    ''' <summary>
    ''' Returns True only when the table at TableIndex has at least one row and every column read
    ''' and conversion succeeds. The mode depends on objMenuItem. If it is Nothing, which includes a
    ''' declared but unassigned array variable, the first row is copied into this instance's fields.
    ''' If it is any non-Nothing array, even an empty one, the array is replaced by new objects. For
    ''' example, passing Dim items(0) As MenuItem with a three-row table leaves items holding three
    ''' new MenuItem objects at indices 0 to 2.
    ''' </summary>
    Public Function FromDataSet(ByRef dsMenuItem As DataSet, Optional ByRef objMenuItem() As MenuItem = Nothing, Optional TableIndex As Integer = 0) As Boolean
        ' A Nothing DataSet returns False before the Try block, so nothing is published and
        ' objMenuItem and this instance's fields are left as they were.
        If dsMenuItem Is Nothing Then
            Return False
        Else
            ' Starts as True and is cleared only by an empty table or a caught exception.
            Dim blnOK As Boolean = True
            Try
                Dim dvMenuItem As DataView
                ' A TableIndex outside the table collection throws inside the Try block, so it
                ' ends as a published exception and a False result. A new DataView has no sort or
                ' filter, so rows appear in table order, and its default row state filter leaves
                ' out rows already marked as deleted.
                dvMenuItem = New DataView(dsMenuItem.Tables(TableIndex))
                If dvMenuItem.Count > 0 Then                         ' verify we got values from the database
                    Dim drvMenuItem As DataRowView
                    Dim intCnt As Integer = 0
                    ' Chooses between filling this instance and building an array. The array
                    ' branch never touches this instance's own fields.
                    If objMenuItem Is Nothing Then
                        ' Only the first row of the view is read in this branch; any further rows
                        ' are ignored.
                        drvMenuItem = dvMenuItem(0)
                        ' Fields are assigned one at a time, so a failure part way through leaves
                        ' earlier fields overwritten and later ones unchanged. CType on a DBNull
                        ' value throws, so any NULL column raises an exception that the Catch
                        ' block turns into False. CType uses Visual Basic conversion rules, so a
                        ' numeric string or another numeric type still converts, while a
                        ' non-numeric string or an out-of-range value throws.
                        _IDMenuItem = CType(drvMenuItem("IDMenuItem"), Integer)
                        _iName = CType(drvMenuItem("iName"), String)
                        _Title = CType(drvMenuItem("Title"), String)
                        _StartItemID = CType(drvMenuItem("StartItemID"), Integer)
                        _ParentItemID = CType(drvMenuItem("ParentItemID"), Integer)
                        _Sort = CType(drvMenuItem("Sort"), Integer)
                        _AppendVars = CType(drvMenuItem("AppendVars"), String)
                        _tabType = CType(drvMenuItem("tabType"), Integer)
                        _tabItemID = CType(drvMenuItem("tabItemID"), Integer)
                        _Selected = CType(drvMenuItem("Selected"), Integer)
                        ' Boolean columns read through CType accept numeric values as well: zero
                        ' becomes False and any other number becomes True.
                        _Internal = CType(drvMenuItem("Internal"), Boolean)
                        _TabID = CType(drvMenuItem("TabID"), Integer)
                        _ElementsID = CType(drvMenuItem("ElementsID"), Integer)
                        _PortalID = CType(drvMenuItem("PortalID"), Integer)
                        _EnableCounts = CType(drvMenuItem("EnableCounts"), Integer)
                        _spCountType = CType(drvMenuItem("spCountType"), String)
                        _AuthorizedRoles = CType(drvMenuItem("AuthorizedRoles"), String)
                        _Release = CType(drvMenuItem("Release"), Integer)
                        ' LastUpdated must hold a value convertible to Date; CreateDataset
                        ' declares it as System.DateTime to match.
                        _LastUpdated = CType(drvMenuItem("LastUpdated"), Date)
                        _RequireLogin = CType(drvMenuItem("RequireLogin"), Integer)
                        _ShowTitle = CType(drvMenuItem("ShowTitle"), Boolean)
                        _ShowImage = CType(drvMenuItem("ShowImage"), Boolean)
                        _gChildSelectedCss = CType(drvMenuItem("gChildSelectedCss"), String)
                        _gExpandDirection = CType(drvMenuItem("gExpandDirection"), Integer)
                        _gExpandEffect = CType(drvMenuItem("gExpandEffect"), Integer)
                        _gExpandOffsetX = CType(drvMenuItem("gExpandOffsetX"), Integer)
                        _gExpandOffsetY = CType(drvMenuItem("gExpandOffsetY"), Integer)
                        _gOrientation = CType(drvMenuItem("gOrientation"), Integer)
                        _iChildExpandedCss = CType(drvMenuItem("iChildExpandedCss"), String)
                        _iChildExpandedImage = CType(drvMenuItem("iChildExpandedImage"), String)
                        _iChildExpandedLIcon = CType(drvMenuItem("iChildExpandedLIcon"), String)
                        _iChildExpandedRIcon = CType(drvMenuItem("iChildExpandedRIcon"), String)
                        _iChildSelectedCss = CType(drvMenuItem("iChildSelectedCss"), String)
                        _iChildSelectedCssDown = CType(drvMenuItem("iChildSelectedCssDown"), String)
                        _iChildSelectedCssOver = CType(drvMenuItem("iChildSelectedCssOver"), String)
                        _iChildSelectedImage = CType(drvMenuItem("iChildSelectedImage"), String)
                        _iChildSelectedImageDown = CType(drvMenuItem("iChildSelectedImageDown"), String)
                        _iChildSelectedImageOver = CType(drvMenuItem("iChildSelectedImageOver"), String)
                        _iChildRSelectedIcon = CType(drvMenuItem("iChildRSelectedIcon"), String)
                        _iChildRSelectedIconDown = CType(drvMenuItem("iChildRSelectedIconDown"), String)
                        _iChildRSelectedIconOver = CType(drvMenuItem("iChildRSelectedIconOver"), String)
                        _iChildLSelectedIcon = CType(drvMenuItem("iChildLSelectedIcon"), String)
                        _iChildLSelectedIconDown = CType(drvMenuItem("iChildLSelectedIconDown"), String)
                        _iChildLSelectedIconOver = CType(drvMenuItem("iChildLSelectedIconOver"), String)
                        _gCss = CType(drvMenuItem("gCss"), String)
                        ' Group and item sizes (gHeight, gWidth, iHeight, iWidth) are read as
                        ' strings, while icon widths and heights are read as integers, so writers
                        ' of this table must use the same types.
                        _gHeight = CType(drvMenuItem("gHeight"), String)
                        _GroupID = CType(drvMenuItem("GroupID"), String)
                        _gItemSpacing = CType(drvMenuItem("gItemSpacing"), Integer)
                        _gSelectedCss = CType(drvMenuItem("gSelectedCss"), String)
                        _gWidth = CType(drvMenuItem("gWidth"), String)
                        _iAlt = CType(drvMenuItem("iAlt"), String)
                        _iCausesValidation = CType(drvMenuItem("iCausesValidation"), Boolean)
                        _iClientSideOnClick = CType(drvMenuItem("iClientSideOnClick"), String)
                        _iCss = CType(drvMenuItem("iCss"), String)
                        _iCssDown = CType(drvMenuItem("iCssDown"), String)
                        _iCssOver = CType(drvMenuItem("iCssOver"), String)
                        _iHeight = CType(drvMenuItem("iHeight"), String)
                        _iID = CType(drvMenuItem("iID"), String)
                        _iImage = CType(drvMenuItem("iImage"), String)
                        _iImageDown = CType(drvMenuItem("iImageDown"), String)
                        _iImageOver = CType(drvMenuItem("iImageOver"), String)
                        _iIsDisabled = CType(drvMenuItem("iIsDisabled"), Boolean)
                        _iItemType = CType(drvMenuItem("iItemType"), Integer)
                        _iShortCut = CType(drvMenuItem("iShortCut"), String)
                        _iLIcon = CType(drvMenuItem("iLIcon"), String)
                        _iLIconDown = CType(drvMenuItem("iLIconDown"), String)
                        _iLIconOver = CType(drvMenuItem("iLIconOver"), String)
                        _iLIconWidth = CType(drvMenuItem("iLIconWidth"), Integer)
                        _iLIconHeight = CType(drvMenuItem("iLIconHeight"), Integer)
                        _iRIcon = CType(drvMenuItem("iRIcon"), String)
                        _iRIconDown = CType(drvMenuItem("iRIconDown"), String)
                        _iRIconOver = CType(drvMenuItem("iRIconOver"), String)
                        _iRIconWidth = CType(drvMenuItem("iRIconWidth"), Integer)
                        _iRIconHeight = CType(drvMenuItem("iRIconHeight"), Integer)
                        _NoWrap = CType(drvMenuItem("NoWrap"), Boolean)
                        _iSearchText = CType(drvMenuItem("iSearchText"), String)
                        _iSCss = CType(drvMenuItem("iSCss"), String)
                        _iSCssDown = CType(drvMenuItem("iSCssDown"), String)
                        _iSCssOver = CType(drvMenuItem("iSCssOver"), String)
                        _iSImage = CType(drvMenuItem("iSImage"), String)
                        _iSImageDown = CType(drvMenuItem("iSImageDown"), String)
                        _iSImageOver = CType(drvMenuItem("iSImageOver"), String)
                        _iSLIcon = CType(drvMenuItem("iSLIcon"), String)
                        _iSLIconDown = CType(drvMenuItem("iSLIconDown"), String)
                        _iSLIconOver = CType(drvMenuItem("iSLIconOver"), String)
                        _iSRIcon = CType(drvMenuItem("iSRIcon"), String)
                        _iSRIconDown = CType(drvMenuItem("iSRIconDown"), String)
                        _iSRIconOver = CType(drvMenuItem("iSRIconOver"), String)
                        _iTextAlign = CType(drvMenuItem("iTextAlign"), Integer)
                        _iURL = CType(drvMenuItem("iURL"), String)
                        _iURLTarget = CType(drvMenuItem("iURLTarget"), String)
                        _iWidth = CType(drvMenuItem("iWidth"), String)
                    Else
                        ' Without Preserve, ReDim discards whatever the caller's array held and
                        ' sizes it to the row count. The upper bound is Count - 1, so three rows
                        ' give indices 0 to 2. This line is reached only when Count is at least 1,
                        ' so the bound is never negative.
                        ReDim objMenuItem(dvMenuItem.Count - 1)
                        ' Enumerating the DataView yields DataRowView objects in view order. The
                        ' drvMenuItem variable declared above is reused as the loop variable.
                        For Each drvMenuItem In dvMenuItem
                            ' Each row gets its own new instance, so the array elements share no
                            ' field state with this object or with each other.
                            objMenuItem(intCnt) = New MenuItem
                            ' Values are passed to Fill by position in the same column order as
                            ' the single-row branch and CreateDataset. Adding or reordering a
                            ' column therefore means changing all three places and Fill's
                            ' parameter list together. If a conversion throws here, the slot for
                            ' the current row already holds an unfilled MenuItem, later slots stay
                            ' Nothing, and the caller gets False with a partly built array.
                            objMenuItem(intCnt).Fill(CType(drvMenuItem("IDMenuItem"), Integer), CType(drvMenuItem("iName"), String), CType(drvMenuItem("Title"), String), CType(drvMenuItem("StartItemID"), Integer), CType(drvMenuItem("ParentItemID"), Integer), CType(drvMenuItem("Sort"), Integer), CType(drvMenuItem("AppendVars"), String), CType(drvMenuItem("tabType"), Integer), CType(drvMenuItem("tabItemID"), Integer), CType(drvMenuItem("Selected"), Integer), CType(drvMenuItem("Internal"), Boolean), CType(drvMenuItem("TabID"), Integer), CType(drvMenuItem("ElementsID"), Integer), CType(drvMenuItem("PortalID"), Integer), CType(drvMenuItem("EnableCounts"), Integer), CType(drvMenuItem("spCountType"), String), CType(drvMenuItem("AuthorizedRoles"), String), CType(drvMenuItem("Release"), Integer), CType(drvMenuItem("LastUpdated"), Date), CType(drvMenuItem("RequireLogin"), Integer), CType(drvMenuItem("ShowTitle"), Boolean), CType(drvMenuItem("ShowImage"), Boolean), CType(drvMenuItem("gChildSelectedCss"), String), CType(drvMenuItem("gExpandDirection"), Integer), CType(drvMenuItem("gExpandEffect"), Integer), CType(drvMenuItem("gExpandOffsetX"), Integer), CType(drvMenuItem("gExpandOffsetY"), Integer), CType(drvMenuItem("gOrientation"), Integer), CType(drvMenuItem("iChildExpandedCss"), String), CType(drvMenuItem("iChildExpandedImage"), String), CType(drvMenuItem("iChildExpandedLIcon"), String), CType(drvMenuItem("iChildExpandedRIcon"), String), CType(drvMenuItem("iChildSelectedCss"), String), CType(drvMenuItem("iChildSelectedCssDown"), String), CType(drvMenuItem("iChildSelectedCssOver"), String), CType(drvMenuItem("iChildSelectedImage"), String), CType(drvMenuItem("iChildSelectedImageDown"), String), CType(drvMenuItem("iChildSelectedImageOver"), String), CType(drvMenuItem("iChildRSelectedIcon"), String), CType(drvMenuItem("iChildRSelectedIconDown"), String), CType(drvMenuItem("iChildRSelectedIconOver"), String), CType(drvMenuItem("iChildLSelectedIcon"), String), CType(drvMenuItem("iChildLSelectedIconDown"), String), CType(drvMenuItem("iChildLSelectedIconOver"), String), CType(drvMenuItem("gCss"), String), CType(drvMenuItem("gHeight"), String), CType(drvMenuItem("GroupID"), String), CType(drvMenuItem("gItemSpacing"), Integer), CType(drvMenuItem("gSelectedCss"), String), CType(drvMenuItem("gWidth"), String), CType(drvMenuItem("iAlt"), String), CType(drvMenuItem("iCausesValidation"), Boolean), CType(drvMenuItem("iClientSideOnClick"), String), CType(drvMenuItem("iCss"), String), CType(drvMenuItem("iCssDown"), String), CType(drvMenuItem("iCssOver"), String), CType(drvMenuItem("iHeight"), String), CType(drvMenuItem("iID"), String), CType(drvMenuItem("iImage"), String), CType(drvMenuItem("iImageDown"), String), CType(drvMenuItem("iImageOver"), String), CType(drvMenuItem("iIsDisabled"), Boolean), CType(drvMenuItem("iItemType"), Integer), CType(drvMenuItem("iShortCut"), String), CType(drvMenuItem("iLIcon"), String), CType(drvMenuItem("iLIconDown"), String), CType(drvMenuItem("iLIconOver"), String), CType(drvMenuItem("iLIconWidth"), Integer), CType(drvMenuItem("iLIconHeight"), Integer), CType(drvMenuItem("iRIcon"), String), CType(drvMenuItem("iRIconDown"), String), CType(drvMenuItem("iRIconOver"), String), CType(drvMenuItem("iRIconWidth"), Integer), CType(drvMenuItem("iRIconHeight"), Integer), CType(drvMenuItem("NoWrap"), Boolean), CType(drvMenuItem("iSearchText"), String), CType(drvMenuItem("iSCss"), String), CType(drvMenuItem("iSCssDown"), String), CType(drvMenuItem("iSCssOver"), String), CType(drvMenuItem("iSImage"), String), CType(drvMenuItem("iSImageDown"), String), CType(drvMenuItem("iSImageOver"), String), CType(drvMenuItem("iSLIcon"), String), CType(drvMenuItem("iSLIconDown"), String), CType(drvMenuItem("iSLIconOver"), String), CType(drvMenuItem("iSRIcon"), String), CType(drvMenuItem("iSRIconDown"), String), CType(drvMenuItem("iSRIconOver"), String), CType(drvMenuItem("iTextAlign"), Integer), CType(drvMenuItem("iURL"), String), CType(drvMenuItem("iURLTarget"), String), CType(drvMenuItem("iWidth"), String))
                            ' intCnt starts at 0 and advances once per row, so after the loop it
                            ' equals the number of rows copied.
                            intCnt = intCnt + 1
                        Next
                    End If
                Else
                    ' An empty table sets the caller's array variable to Nothing, while this
                    ' instance's fields keep their previous values. If the caller passes the same
                    ' variable again later, it is now Nothing, so that call takes the
                    ' single-instance branch instead of the array branch.
                    objMenuItem = Nothing
                    blnOK = False
                End If

            Catch exc As Exception
                ' The exception is handed to the Exception Management Application Block for
                ' publishing and then swallowed. The Boolean result is the only signal the caller
                ' receives.
                ExceptionManager.Publish(exc)
                blnOK = False
            End Try
            ' Returns True only when the table had rows and no exception occurred.
            Return blnOK
        End If
    End Function

    ''' <summary>
    ''' Creates a new DataSet and stores it in the caller's variable, which is why the parameter is
    ''' ByRef. A DataSet the caller passed in is not modified; only the reference is replaced. The
    ''' resulting table is empty and is laid out for FromDataSet to read back.
    ''' </summary>
    Public Function CreateDataset(ByRef dsMenuItem As DataSet) As Boolean
        Dim blnOK As Boolean = True
        Try
            ' The new DataSet is assigned before the columns are added. If a later step throws,
            ' the caller's variable still points at this partly built DataSet even though the
            ' method returns False.
            dsMenuItem = New DataSet
            ' The table is the only one in the DataSet, so FromDataSet's default TableIndex of 0
            ' reads it without naming it.
            Dim dtMenuItem As DataTable = dsMenuItem.Tables.Add("MenuItem")
            ' The IDMenuItem column is kept in a variable so it can become the primary key once
            ' all columns exist. Type.GetType with a core type name resolves the same type as
            ' GetType(Integer).
            Dim primaryKey As DataColumn = dtMenuItem.Columns.Add("IDMenuItem", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("iName", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("Title", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("StartItemID", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("ParentItemID", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("Sort", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("AppendVars", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("tabType", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("tabItemID", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("Selected", Type.GetType("System.Int32"))
            ' Internal, ShowTitle, ShowImage, iCausesValidation, iIsDisabled and NoWrap are the
            ' Boolean columns, matching the Boolean conversions in FromDataSet and in the Fill
            ' call.
            dtMenuItem.Columns.Add("Internal", Type.GetType("System.Boolean"))
            dtMenuItem.Columns.Add("TabID", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("ElementsID", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("PortalID", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("EnableCounts", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("spCountType", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("AuthorizedRoles", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("Release", Type.GetType("System.Int32"))
            ' Declared as DateTime so that values added to the table convert cleanly to the Date
            ' field read by FromDataSet.
            dtMenuItem.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
            dtMenuItem.Columns.Add("RequireLogin", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("ShowTitle", Type.GetType("System.Boolean"))
            dtMenuItem.Columns.Add("ShowImage", Type.GetType("System.Boolean"))
            dtMenuItem.Columns.Add("gChildSelectedCss", Type.GetType("System.String"))
            ' The group expansion settings are stored as Int32, and FromDataSet reads them with
            ' Integer conversions in the same order.
            dtMenuItem.Columns.Add("gExpandDirection", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("gExpandEffect", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("gExpandOffsetX", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("gExpandOffsetY", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("gOrientation", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("iChildExpandedCss", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iChildExpandedImage", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iChildExpandedLIcon", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iChildExpandedRIcon", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iChildSelectedCss", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iChildSelectedCssDown", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iChildSelectedCssOver", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iChildSelectedImage", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iChildSelectedImageDown", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iChildSelectedImageOver", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iChildRSelectedIcon", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iChildRSelectedIconDown", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iChildRSelectedIconOver", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iChildLSelectedIcon", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iChildLSelectedIconDown", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iChildLSelectedIconOver", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("gCss", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("gHeight", Type.GetType("System.String"))
            ' GroupID is a string column even though the other ID columns are Int32, and
            ' FromDataSet reads it back as a String.
            dtMenuItem.Columns.Add("GroupID", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("gItemSpacing", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("gSelectedCss", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("gWidth", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iAlt", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iCausesValidation", Type.GetType("System.Boolean"))
            dtMenuItem.Columns.Add("iClientSideOnClick", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iCss", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iCssDown", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iCssOver", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iHeight", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iID", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iImage", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iImageDown", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iImageOver", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iIsDisabled", Type.GetType("System.Boolean"))
            dtMenuItem.Columns.Add("iItemType", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("iShortCut", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iLIcon", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iLIconDown", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iLIconOver", Type.GetType("System.String"))
            ' Icon widths and heights are Int32, unlike the item and group sizes, which are
            ' strings.
            dtMenuItem.Columns.Add("iLIconWidth", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("iLIconHeight", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("iRIcon", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iRIconDown", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iRIconOver", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iRIconWidth", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("iRIconHeight", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("NoWrap", Type.GetType("System.Boolean"))
            dtMenuItem.Columns.Add("iSearchText", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iSCss", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iSCssDown", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iSCssOver", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iSImage", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iSImageDown", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iSImageOver", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iSLIcon", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iSLIconDown", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iSLIconOver", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iSRIcon", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iSRIconDown", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iSRIconOver", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iTextAlign", Type.GetType("System.Int32"))
            dtMenuItem.Columns.Add("iURL", Type.GetType("System.String"))
            dtMenuItem.Columns.Add("iURLTarget", Type.GetType("System.String"))
            ' iWidth is the last column, matching the last field read in FromDataSet and the last
            ' argument passed to Fill.
            dtMenuItem.Columns.Add("iWidth", Type.GetType("System.String"))
            ' Setting the primary key makes IDMenuItem unique and disallows nulls in it. Adding
            ' two rows with the same ID throws a ConstraintException, and Rows.Find can then
            ' locate a row by its ID.
            dtMenuItem.PrimaryKey = New DataColumn() {primaryKey}
        Catch exc As Exception
            ' Any failure while building the table is published and reported only through the
            ' False return value.
            ExceptionManager.Publish(exc)
            blnOK = False
        End Try
        ' Returns True when every column and the primary key were added without an exception.
        Return blnOK
    End Function
#End Region
End Class
End Namespace
