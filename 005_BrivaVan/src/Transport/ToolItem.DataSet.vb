' Converts ToolItem data to and from an ADO.NET DataSet that holds a single table named
' "ToolItem". CreateDataset builds the table's schema: 69 typed columns, with IDToolItem as the
' primary key. ToDataSet calls CreateDataset first, then writes rows in one of two ways. It writes
' this instance's private fields as one row, or it writes one row per element of a caller-supplied
' array. FromDataSet reads rows back, either into this instance's fields from the first row or
' into a newly sized array of new ToolItem objects through Fill. Column names must match in all
' three methods, and Fill's arguments must follow the schema's column order. Exceptions are
' published through ExceptionManager and are reported to callers as Nothing or False, never
' rethrown.
Imports beldaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport

Partial Public Class ToolItem
    Inherits Base
    Implements IConvertible


#Region "Methods"
    ''' <summary>
    ''' Overrides the Base member and marks the item valid without checking any field, so any state
    ''' of the object passes.
    ''' </summary>
    Public Overrides Sub Validate()
        _Valid = True
    End Sub

    ''' <summary>
    ''' Returns Nothing when schema creation fails or when any row cannot be added. The array is
    ''' declared ByRef but is only read here, never reassigned. An empty array still produces a
    ''' DataSet with the schema and zero rows.
    ''' </summary>
    Public Function ToDataSet(Optional ByRef objToolItem() As ToolItem = Nothing) As DataSet
        Try
            ' Not created here, because CreateDataset receives it ByRef and assigns a new DataSet
            ' to it.
            Dim ds As DataSet

            ' When CreateDataset returns False, neither branch runs and control falls through to
            ' the final Return Nothing.
            If CreateDataset(ds) Then
                ' With no array passed, the single row comes from this instance's backing fields
                ' rather than its public properties.
                If objToolItem Is Nothing Then
                    Dim row As DataRow
                    ' NewRow returns a row that has the table's columns but is detached, so the
                    ' assignments below do not touch the table until Rows.Add.
                    row = ds.Tables("ToolItem").NewRow()
                    ' The key value comes from the private field here, while the array branch
                    ' reads it from the ID property. Both must yield the same identifier for the
                    ' two paths to agree.
                    row("IDToolItem") = _IDToolItem
                    row("ToolBarID") = _ToolBarID
                    row("iName") = _iName
                    row("Title") = _Title
                    row("iAlt") = _iAlt
                    row("Sort") = _Sort
                    row("AppendVars") = _AppendVars
                    row("tabType") = _tabType
                    row("tabItemID") = _tabItemID
                    row("Selected") = _Selected
                    row("Internal") = _Internal
                    row("TabID") = _TabID
                    row("ElementsID") = _ElementsID
                    row("PortalID") = _PortalID
                    row("EnableCounts") = _EnableCounts
                    row("spCountType") = _spCountType
                    row("AuthorizedRoles") = _AuthorizedRoles
                    row("RequireLogin") = _RequireLogin
                    row("Release") = _Release
                    ' This column is typed DateTime, so the field's value must convert to DateTime
                    ' or the assignment throws and the method returns Nothing.
                    row("LastUpdated") = _LastUpdated
                    row("iURL") = _iURL
                    row("ShowTitle") = _ShowTitle
                    row("ShowImage") = _ShowImage
                    row("gCss") = _gCss
                    row("gHeight") = _gHeight
                    row("gItemSpacing") = _gItemSpacing
                    row("gSelectedCss") = _gSelectedCss
                    row("gWidth") = _gWidth
                    row("iCausesValidation") = _iCausesValidation
                    row("iClientSideOnClick") = _iClientSideOnClick
                    row("iCssDown") = _iCssDown
                    row("iCssOver") = _iCssOver
                    row("iHeight") = _iHeight
                    row("GroupID") = _GroupID
                    row("iID") = _iID
                    row("iImage") = _iImage
                    row("iImageDown") = _iImageDown
                    row("iImageOver") = _iImageOver
                    row("iIsDisabled") = _iIsDisabled
                    row("iItemType") = _iItemType
                    row("iShortCut") = _iShortCut
                    row("iLIcon") = _iLIcon
                    row("iLIconDown") = _iLIconDown
                    row("iLIconOver") = _iLIconOver
                    row("iLIconWidth") = _iLIconWidth
                    row("iLIconHeight") = _iLIconHeight
                    row("iRIcon") = _iRIcon
                    row("iRIconDown") = _iRIconDown
                    row("iRIconOver") = _iRIconOver
                    row("iRIconWidth") = _iRIconWidth
                    row("iRIconHeight") = _iRIconHeight
                    row("NoWrap") = _NoWrap
                    row("iSearchText") = _iSearchText
                    row("iSCssDown") = _iSCssDown
                    row("iSCssOver") = _iSCssOver
                    row("iSImage") = _iSImage
                    row("iSImageDown") = _iSImageDown
                    row("iSImageOver") = _iSImageOver
                    row("iSLIcon") = _iSLIcon
                    row("iSLIconDown") = _iSLIconDown
                    row("iSLIconOver") = _iSLIconOver
                    row("iSRIcon") = _iSRIcon
                    row("iSRIconDown") = _iSRIconDown
                    row("iSRIconOver") = _iSRIconOver
                    row("iURLTarget") = _iURLTarget
                    row("iCss") = _iCss
                    row("iSCss") = _iSCss
                    row("iTextAlign") = _iTextAlign
                    row("iWidth") = _iWidth
                    ' Adding the row enforces the primary key on IDToolItem. This is the point
                    ' where a missing or conflicting key value would fail.
                    ds.Tables("ToolItem").Rows.Add(row)
                Else
                    ' One row variable is reused, and each pass gets a fresh row from NewRow, so
                    ' earlier rows in the table are not overwritten.
                    Dim row As DataRow

                    ' Rows are added in array order. A Nothing element raises a
                    ' NullReferenceException at its first property read, which the Catch turns
                    ' into a Nothing result.
                    For Each obj As ToolItem In objToolItem
                        row = ds.Tables("ToolItem").NewRow()
                        ' Two elements with the same ID break the primary-key constraint when the
                        ' second row is added. The whole call then returns Nothing, not a partial
                        ' DataSet.
                        row("IDToolItem") = obj.ID
                        row("ToolBarID") = obj.ToolBarID
                        row("iName") = obj.iName
                        row("Title") = obj.Title
                        row("iAlt") = obj.iAlt
                        row("Sort") = obj.Sort
                        row("AppendVars") = obj.AppendVars
                        row("tabType") = obj.tabType
                        row("tabItemID") = obj.tabItemID
                        row("Selected") = obj.Selected
                        row("Internal") = obj.Internal
                        row("TabID") = obj.TabID
                        row("ElementsID") = obj.ElementsID
                        row("PortalID") = obj.PortalID
                        row("EnableCounts") = obj.EnableCounts
                        row("spCountType") = obj.spCountType
                        row("AuthorizedRoles") = obj.AuthorizedRoles
                        row("RequireLogin") = obj.RequireLogin
                        row("Release") = obj.Release
                        row("LastUpdated") = obj.LastUpdated
                        row("iURL") = obj.iURL
                        row("ShowTitle") = obj.ShowTitle
                        row("ShowImage") = obj.ShowImage
                        row("gCss") = obj.gCss
                        row("gHeight") = obj.gHeight
                        row("gItemSpacing") = obj.gItemSpacing
                        row("gSelectedCss") = obj.gSelectedCss
                        row("gWidth") = obj.gWidth
                        row("iCausesValidation") = obj.iCausesValidation
                        row("iClientSideOnClick") = obj.iClientSideOnClick
                        row("iCssDown") = obj.iCssDown
                        row("iCssOver") = obj.iCssOver
                        row("iHeight") = obj.iHeight
                        row("GroupID") = obj.GroupID
                        row("iID") = obj.iID
                        row("iImage") = obj.iImage
                        row("iImageDown") = obj.iImageDown
                        row("iImageOver") = obj.iImageOver
                        row("iIsDisabled") = obj.iIsDisabled
                        row("iItemType") = obj.iItemType
                        row("iShortCut") = obj.iShortCut
                        row("iLIcon") = obj.iLIcon
                        row("iLIconDown") = obj.iLIconDown
                        row("iLIconOver") = obj.iLIconOver
                        row("iLIconWidth") = obj.iLIconWidth
                        row("iLIconHeight") = obj.iLIconHeight
                        row("iRIcon") = obj.iRIcon
                        row("iRIconDown") = obj.iRIconDown
                        row("iRIconOver") = obj.iRIconOver
                        row("iRIconWidth") = obj.iRIconWidth
                        row("iRIconHeight") = obj.iRIconHeight
                        row("NoWrap") = obj.NoWrap
                        row("iSearchText") = obj.iSearchText
                        row("iSCssDown") = obj.iSCssDown
                        row("iSCssOver") = obj.iSCssOver
                        row("iSImage") = obj.iSImage
                        row("iSImageDown") = obj.iSImageDown
                        row("iSImageOver") = obj.iSImageOver
                        row("iSLIcon") = obj.iSLIcon
                        row("iSLIconDown") = obj.iSLIconDown
                        row("iSLIconOver") = obj.iSLIconOver
                        row("iSRIcon") = obj.iSRIcon
                        row("iSRIconDown") = obj.iSRIconDown
                        row("iSRIconOver") = obj.iSRIconOver
                        row("iURLTarget") = obj.iURLTarget
                        row("iCss") = obj.iCss
                        row("iSCss") = obj.iSCss
                        row("iTextAlign") = obj.iTextAlign
                        row("iWidth") = obj.iWidth
                        ' Each row is added before the next element is read, so on failure the
                        ' rows already built are discarded along with the DataSet.
                        ds.Tables("ToolItem").Rows.Add(row)
                    Next
                End If
                ' Reached only when schema creation and every row addition succeeded.
                Return ds
            End If

        Catch ex As Exception
            ' Publishes the exception and then falls out of the Try to the Return Nothing below,
            ' so callers must check for Nothing.
            ExceptionManager.Publish(ex)
        End Try

        ' Shared exit for both a failed CreateDataset and a caught exception.
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns True only when at least one row was read without error. The table is picked by
    ''' position (TableIndex, default 0), not by the name "ToolItem", so any table with matching
    ''' column names works. The DataSet is passed ByRef but never reassigned.
    ''' </summary>
    Public Function FromDataSet(ByRef dsToolItem As DataSet, Optional ByRef objToolItem() As ToolItem = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean

        ' A Nothing DataSet returns False at once and leaves both the instance fields and the
        ' caller's array untouched.
        If dsToolItem Is Nothing Then Return False

        ' Assumes success, and later branches switch the result to False on an empty table or an
        ' exception.
        FromDataSet = True

        Try
            Dim row As DataRowView
            ' A DataView over the chosen table exposes its current rows, so rows marked deleted
            ' are not counted or read. A TableIndex outside the table collection throws here and
            ' ends in False.
            Dim dv As New DataView(dsToolItem.Tables(TableIndex))
            Dim counter As Integer

            ' Both modes need at least one visible row. Otherwise the Else branch below reports
            ' failure.
            If dv.Count > 0 Then
                counter = 0
                If objToolItem Is Nothing Then
                    ' Only the first row of the view is loaded into this instance; e.g. with 3
                    ' rows, rows 2 and 3 are ignored in this mode.
                    row = dv(0)
                    ' Each cell is an Object converted implicitly to the field's type. If a
                    ' conversion fails partway, fields already assigned keep their new values, and
                    ' the method still returns False through the Catch.
                    _IDToolItem = row("IDToolItem")
                    _ToolBarID = row("ToolBarID")
                    _iName = row("iName")
                    _Title = row("Title")
                    _iAlt = row("iAlt")
                    _Sort = row("Sort")
                    _AppendVars = row("AppendVars")
                    _tabType = row("tabType")
                    _tabItemID = row("tabItemID")
                    _Selected = row("Selected")
                    _Internal = row("Internal")
                    _TabID = row("TabID")
                    _ElementsID = row("ElementsID")
                    _PortalID = row("PortalID")
                    _EnableCounts = row("EnableCounts")
                    _spCountType = row("spCountType")
                    _AuthorizedRoles = row("AuthorizedRoles")
                    _RequireLogin = row("RequireLogin")
                    _Release = row("Release")
                    _LastUpdated = row("LastUpdated")
                    _iURL = row("iURL")
                    _ShowTitle = row("ShowTitle")
                    _ShowImage = row("ShowImage")
                    _gCss = row("gCss")
                    _gHeight = row("gHeight")
                    _gItemSpacing = row("gItemSpacing")
                    _gSelectedCss = row("gSelectedCss")
                    _gWidth = row("gWidth")
                    _iCausesValidation = row("iCausesValidation")
                    _iClientSideOnClick = row("iClientSideOnClick")
                    _iCssDown = row("iCssDown")
                    _iCssOver = row("iCssOver")
                    _iHeight = row("iHeight")
                    _GroupID = row("GroupID")
                    _iID = row("iID")
                    _iImage = row("iImage")
                    _iImageDown = row("iImageDown")
                    _iImageOver = row("iImageOver")
                    _iIsDisabled = row("iIsDisabled")
                    _iItemType = row("iItemType")
                    _iShortCut = row("iShortCut")
                    _iLIcon = row("iLIcon")
                    _iLIconDown = row("iLIconDown")
                    _iLIconOver = row("iLIconOver")
                    _iLIconWidth = row("iLIconWidth")
                    _iLIconHeight = row("iLIconHeight")
                    _iRIcon = row("iRIcon")
                    _iRIconDown = row("iRIconDown")
                    _iRIconOver = row("iRIconOver")
                    _iRIconWidth = row("iRIconWidth")
                    _iRIconHeight = row("iRIconHeight")
                    _NoWrap = row("NoWrap")
                    _iSearchText = row("iSearchText")
                    _iSCssDown = row("iSCssDown")
                    _iSCssOver = row("iSCssOver")
                    _iSImage = row("iSImage")
                    _iSImageDown = row("iSImageDown")
                    _iSImageOver = row("iSImageOver")
                    _iSLIcon = row("iSLIcon")
                    _iSLIconDown = row("iSLIconDown")
                    _iSLIconOver = row("iSLIconOver")
                    _iSRIcon = row("iSRIcon")
                    _iSRIconDown = row("iSRIconDown")
                    _iSRIconOver = row("iSRIconOver")
                    _iURLTarget = row("iURLTarget")
                    _iCss = row("iCss")
                    _iSCss = row("iSCss")
                    _iTextAlign = row("iTextAlign")
                    _iWidth = row("iWidth")
                Else
                    ' ReDim gives an upper bound of Count - 1, so 3 rows give indices 0 to 2, one
                    ' element per row. Because the parameter is ByRef, the caller's variable now
                    ' refers to this new array, and any array it held before is replaced.
                    ReDim objToolItem(dv.Count - 1)
                    ' Iterating the DataView yields DataRowView items in view order, so array
                    ' order follows the table's row order.
                    For Each row In dv
                        ' Every element gets its own new object, so the instances share no state
                        ' with each other or with this one.
                        objToolItem(counter) = New ToolItem()
                        ' The 69 cell values are passed positionally, in the same order
                        ' CreateDataset declares the columns. Reordering or adding a column means
                        ' changing this argument list and Fill's parameters together.
                        objToolItem(counter).Fill( _
                        row("IDToolItem"), _
                        row("ToolBarID"), _
                        row("iName"), _
                        row("Title"), _
                        row("iAlt"), _
                        row("Sort"), _
                        row("AppendVars"), _
                        row("tabType"), _
                        row("tabItemID"), _
                        row("Selected"), _
                        row("Internal"), _
                        row("TabID"), _
                        row("ElementsID"), _
                        row("PortalID"), _
                        row("EnableCounts"), _
                        row("spCountType"), _
                        row("AuthorizedRoles"), _
                        row("RequireLogin"), _
                        row("Release"), _
                        row("LastUpdated"), _
                        row("iURL"), _
                        row("ShowTitle"), _
                        row("ShowImage"), _
                        row("gCss"), _
                        row("gHeight"), _
                        row("gItemSpacing"), _
                        row("gSelectedCss"), _
                        row("gWidth"), _
                        row("iCausesValidation"), _
                        row("iClientSideOnClick"), _
                        row("iCssDown"), _
                        row("iCssOver"), _
                        row("iHeight"), _
                        row("GroupID"), _
                        row("iID"), _
                        row("iImage"), _
                        row("iImageDown"), _
                        row("iImageOver"), _
                        row("iIsDisabled"), _
                        row("iItemType"), _
                        row("iShortCut"), _
                        row("iLIcon"), _
                        row("iLIconDown"), _
                        row("iLIconOver"), _
                        row("iLIconWidth"), _
                        row("iLIconHeight"), _
                        row("iRIcon"), _
                        row("iRIconDown"), _
                        row("iRIconOver"), _
                        row("iRIconWidth"), _
                        row("iRIconHeight"), _
                        row("NoWrap"), _
                        row("iSearchText"), _
                        row("iSCssDown"), _
                        row("iSCssOver"), _
                        row("iSImage"), _
                        row("iSImageDown"), _
                        row("iSImageOver"), _
                        row("iSLIcon"), _
                        row("iSLIconDown"), _
                        row("iSLIconOver"), _
                        row("iSRIcon"), _
                        row("iSRIconDown"), _
                        row("iSRIconOver"), _
                        row("iURLTarget"), _
                        row("iCss"), _
                        row("iSCss"), _
                        row("iTextAlign"), _
                        row("iWidth") _
                        )
                        ' Tracks the next array slot, separate from the loop variable because For
                        ' Each over the view gives no index.
                        counter = counter + 1
                    Next row
                End If
            Else
                ' An empty table clears the caller's array reference, since the parameter is
                ' ByRef. In single-instance mode the fields are simply left as they were.
                objToolItem = Nothing
                FromDataSet = False
            End If
        Catch ex As Exception
            ' A failure in array mode leaves the new array partly filled: slots before the failing
            ' row hold ToolItems and later slots are Nothing.
            ExceptionManager.Publish(ex)
            ' Overrides the True set at the start so the caller sees the failure even though no
            ' exception reaches it.
            FromDataSet = False
        End Try

    End Function
    ''' <summary>
    ''' Always replaces the caller's DataSet reference with a new, empty-schema DataSet, discarding
    ''' whatever it referred to. Returns True unless building the schema throws.
    ''' </summary>
    Public Function CreateDataset(ByRef dsToolItem As DataSet) As Boolean
        ' Preset to True so that only the Catch can report failure.
        CreateDataset = True
        Try
            ' PrimaryKey takes an array of columns, so a one-element array holds the single key
            ' column.
            Dim pk(0) As DataColumn

            ' Created before the schema is built, so if a later step throws, the caller still
            ' receives this partly built DataSet along with a False result.
            dsToolItem = New DataSet()
            ' The table name "ToolItem" is the one ToDataSet looks up by name when adding rows.
            ' FromDataSet selects tables by index instead.
            With dsToolItem.Tables.Add("ToolItem")
                ' Columns.Add returns the column it creates, which is kept here so it can be made
                ' the primary key once all columns exist.
                pk(0) = .Columns.Add("IDToolItem", System.Type.GetType("System.Int32"))
                .Columns.Add("ToolBarID", System.Type.GetType("System.Int32"))
                .Columns.Add("iName", System.Type.GetType("System.String"))
                .Columns.Add("Title", System.Type.GetType("System.String"))
                .Columns.Add("iAlt", System.Type.GetType("System.String"))
                .Columns.Add("Sort", System.Type.GetType("System.Int32"))
                .Columns.Add("AppendVars", System.Type.GetType("System.String"))
                .Columns.Add("tabType", System.Type.GetType("System.Int32"))
                .Columns.Add("tabItemID", System.Type.GetType("System.Int32"))
                .Columns.Add("Selected", System.Type.GetType("System.Int32"))
                ' Boolean columns such as this one need values convertible to Boolean when rows
                ' are written by ToDataSet.
                .Columns.Add("Internal", System.Type.GetType("System.Boolean"))
                .Columns.Add("TabID", System.Type.GetType("System.Int32"))
                .Columns.Add("ElementsID", System.Type.GetType("System.Int32"))
                .Columns.Add("PortalID", System.Type.GetType("System.Int32"))
                .Columns.Add("EnableCounts", System.Type.GetType("System.Int32"))
                .Columns.Add("spCountType", System.Type.GetType("System.String"))
                .Columns.Add("AuthorizedRoles", System.Type.GetType("System.String"))
                .Columns.Add("RequireLogin", System.Type.GetType("System.Int32"))
                .Columns.Add("Release", System.Type.GetType("System.Int32"))
                ' The only DateTime column in the schema.
                .Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
                .Columns.Add("iURL", System.Type.GetType("System.String"))
                .Columns.Add("ShowTitle", System.Type.GetType("System.Boolean"))
                .Columns.Add("ShowImage", System.Type.GetType("System.Boolean"))
                .Columns.Add("gCss", System.Type.GetType("System.String"))
                ' The item and group sizes (gHeight, gWidth, iHeight, iWidth) are stored as
                ' strings, while the left and right icon widths and heights are Int32. Values must
                ' match these types when rows are written.
                .Columns.Add("gHeight", System.Type.GetType("System.String"))
                .Columns.Add("gItemSpacing", System.Type.GetType("System.Int32"))
                .Columns.Add("gSelectedCss", System.Type.GetType("System.String"))
                .Columns.Add("gWidth", System.Type.GetType("System.String"))
                .Columns.Add("iCausesValidation", System.Type.GetType("System.Boolean"))
                .Columns.Add("iClientSideOnClick", System.Type.GetType("System.String"))
                .Columns.Add("iCssDown", System.Type.GetType("System.String"))
                .Columns.Add("iCssOver", System.Type.GetType("System.String"))
                .Columns.Add("iHeight", System.Type.GetType("System.String"))
                ' GroupID is a String column even though most other ID columns are Int32.
                .Columns.Add("GroupID", System.Type.GetType("System.String"))
                .Columns.Add("iID", System.Type.GetType("System.String"))
                .Columns.Add("iImage", System.Type.GetType("System.String"))
                .Columns.Add("iImageDown", System.Type.GetType("System.String"))
                .Columns.Add("iImageOver", System.Type.GetType("System.String"))
                .Columns.Add("iIsDisabled", System.Type.GetType("System.Boolean"))
                .Columns.Add("iItemType", System.Type.GetType("System.Int32"))
                .Columns.Add("iShortCut", System.Type.GetType("System.String"))
                .Columns.Add("iLIcon", System.Type.GetType("System.String"))
                .Columns.Add("iLIconDown", System.Type.GetType("System.String"))
                .Columns.Add("iLIconOver", System.Type.GetType("System.String"))
                .Columns.Add("iLIconWidth", System.Type.GetType("System.Int32"))
                .Columns.Add("iLIconHeight", System.Type.GetType("System.Int32"))
                .Columns.Add("iRIcon", System.Type.GetType("System.String"))
                .Columns.Add("iRIconDown", System.Type.GetType("System.String"))
                .Columns.Add("iRIconOver", System.Type.GetType("System.String"))
                .Columns.Add("iRIconWidth", System.Type.GetType("System.Int32"))
                .Columns.Add("iRIconHeight", System.Type.GetType("System.Int32"))
                .Columns.Add("NoWrap", System.Type.GetType("System.Boolean"))
                .Columns.Add("iSearchText", System.Type.GetType("System.String"))
                .Columns.Add("iSCssDown", System.Type.GetType("System.String"))
                .Columns.Add("iSCssOver", System.Type.GetType("System.String"))
                .Columns.Add("iSImage", System.Type.GetType("System.String"))
                .Columns.Add("iSImageDown", System.Type.GetType("System.String"))
                .Columns.Add("iSImageOver", System.Type.GetType("System.String"))
                .Columns.Add("iSLIcon", System.Type.GetType("System.String"))
                .Columns.Add("iSLIconDown", System.Type.GetType("System.String"))
                .Columns.Add("iSLIconOver", System.Type.GetType("System.String"))
                .Columns.Add("iSRIcon", System.Type.GetType("System.String"))
                .Columns.Add("iSRIconDown", System.Type.GetType("System.String"))
                .Columns.Add("iSRIconOver", System.Type.GetType("System.String"))
                .Columns.Add("iURLTarget", System.Type.GetType("System.String"))
                .Columns.Add("iCss", System.Type.GetType("System.String"))
                .Columns.Add("iSCss", System.Type.GetType("System.String"))
                ' iTextAlign is Int32, so text-alignment values are stored as numbers.
                .Columns.Add("iTextAlign", System.Type.GetType("System.Int32"))
                .Columns.Add("iWidth", System.Type.GetType("System.String"))

                ' Set after all columns are added. The key makes IDToolItem unique and non-null in
                ' this table, which is why duplicate IDs make ToDataSet fail.
                .PrimaryKey = pk

            End With
        Catch ex As Exception
            ' Publishes the error instead of throwing, so callers learn of the failure only
            ' through the False result.
            ExceptionManager.Publish(ex)
            ' ToDataSet tests this result and skips writing rows when it is False.
            CreateDataset = False
        End Try
    End Function
#End Region
End Class

End Namespace
