' Converts TabList data between ADO.NET DataSets and TabList objects. FromDataSet reads the table
' at a given index through a DataView. With no array argument it copies the first row into this
' instance's private fields; with an array argument it resizes the array and builds one TabList
' per row through Fill. CreateDataset builds an empty DataSet whose single "TabList" table has the
' same column names and types that FromDataSet reads, keyed on IDTabList, so that table sits at
' index 0, the index FromDataSet reads by default. Both methods catch any exception, route it by
' ThrowErrors to RaiseError or ExceptionManager.Publish, and report the failure as False.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan
Imports beldaVan.Transport
Imports beldaVan.Collections
Imports System.Drawing
Imports System.Xml.Serialization

Namespace Transport
    Partial Public Class TabList
        Inherits Base
        Implements System.IConvertible

#Region "DataSet Methods"
        ''' <summary>
        ''' Loads TabList values from one table of dsTabList and returns True only when the table
        ''' had at least one row and every read succeeded. The optional array argument picks the
        ''' mode: leaving it out fills this instance, while passing it fills the array with new
        ''' objects. dsTabList is ByRef but is only read here, never reassigned.
        ''' </summary>
        Public Function FromDataSet(ByRef dsTabList As DataSet, Optional ByRef objTabList As TabList() = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean

            Dim objRow As System.Data.DataRowView
            Dim blnOK As Boolean = True

            Dim objView As System.Data.DataView
            Dim intIndex As Integer
            ' A missing DataSet returns False before the Try block, so this case is never passed
            ' to RaiseError or ExceptionManager.
            If dsTabList Is Nothing Then
                Return False
            End If
            Try
                ' A TableIndex with no matching table throws here, inside the Try, and ends in the
                ' Catch rather than escaping. A DataView with no sort or filter lists the table's
                ' current rows in table order, so rows marked deleted are not counted or read.
                objView = New System.Data.DataView(dsTabList.Tables(TableIndex))
                If objView.Count > 0 Then
                    intIndex = 0
                    ' objTabList defaults to Nothing, so a caller must pass a non-Nothing array,
                    ' even an empty one, to reach the list branch. Its old contents are thrown
                    ' away by the ReDim below. For example, passing New TabList() {} with a
                    ' three-row table gives back a three-element array.
                    If objTabList Is Nothing Then
                        ' Only the first row is read in this mode; any further rows in the view
                        ' are ignored.
                        objRow = objView(0)
                        ' Each read needs its column present and non-null, since CType throws on a
                        ' missing column or DBNull. Because the fields are assigned one at a time,
                        ' a failure partway leaves the earlier fields holding new values and the
                        ' later ones holding their old values, and the method returns False.
                        _IDTabList = CType(objRow("IDTabList"), Integer)
                        _CreatedByUsersID = CType(objRow("CreatedByUsersID"), Integer)
                        _CreatedDate = CType(objRow("CreatedDate"), Date)
                        _Title = CType(objRow("Title"), String)
                        _PortalID = CType(objRow("PortalID"), Integer)
                        _BackgroundColor = CType(objRow("BackgroundColor"), String)
                        _BackgroundImage = CType(objRow("BackgroundImage"), String)
                        _ButtonColor = CType(objRow("ButtonColor"), String)
                        _ButtonInnerHighlightColor = CType(objRow("ButtonInnerHighlightColor"), String)
                        _ButtonInnerShadowColor = CType(objRow("ButtonInnerShadowColor"), String)
                        _ButtonOuterHighlightColor = CType(objRow("ButtonOuterHighlightColor"), String)
                        _ButtonOuterShadowColor = CType(objRow("ButtonOuterShadowColor"), String)
                        _ClearPixelImage = CType(objRow("ClearPixelImage"), String)
                        _IconHeight = CType(objRow("IconHeight"), Integer)
                        _IconWidth = CType(objRow("IconWidth"), Integer)
                        _ItemSpacing = CType(objRow("ItemSpacing"), Integer)
                        _LoadingText = CType(objRow("LoadingText"), String)
                        _InnerHighlightColor = CType(objRow("InnerHighlightColor"), String)
                        _InnerShadowColor = CType(objRow("InnerShadowColor"), String)
                        _OuterHighlightColor = CType(objRow("OuterHighlightColor"), String)
                        _OuterShadowColor = CType(objRow("OuterShadowColor"), String)
                        _ScrollDownActiveImage = CType(objRow("ScrollDownActiveImage"), String)
                        _ScrollDownDisabledImage = CType(objRow("ScrollDownDisabledImage"), String)
                        _ScrollDownEnabledImage = CType(objRow("ScrollDownEnabledImage"), String)
                        _ScrollUpActiveImage = CType(objRow("ScrollUpActiveImage"), String)
                        _ScrollUpDisabledImage = CType(objRow("ScrollUpDisabledImage"), String)
                        _ScrollUpEnabledImage = CType(objRow("ScrollUpEnabledImage"), String)
                        _AutoSizeToFrame = CType(objRow("AutoSizeToFrame"), Boolean)
                        _BorderSize = CType(objRow("BorderSize"), Integer)
                        _ButtonBorderSize = CType(objRow("ButtonBorderSize"), Integer)
                        _ButtonHeight = CType(objRow("ButtonHeight"), Integer)
                        ' PanelHeight and PanelWidth are read as String while PanelTop is Integer;
                        ' these types match the columns CreateDataset declares.
                        _PanelHeight = CType(objRow("PanelHeight"), String)
                        _PanelTop = CType(objRow("PanelTop"), Integer)
                        _PanelWidth = CType(objRow("PanelWidth"), String)
                        _ButtonFontAlign = CType(objRow("ButtonFontAlign"), Integer)
                        _ButtonFontColor = CType(objRow("ButtonFontColor"), String)
                        _ButtonFontFamily = CType(objRow("ButtonFontFamily"), String)
                        _ButtonFontSize = CType(objRow("ButtonFontSize"), String)
                        _ButtonFontWeight = CType(objRow("ButtonFontWeight"), String)
                        _ButtonFontPadLeft = CType(objRow("ButtonFontPadLeft"), Integer)
                        _ButtonFontStyle = CType(objRow("ButtonFontStyle"), String)
                        _ButtonFontPadRight = CType(objRow("ButtonFontPadRight"), Integer)
                        _ItemFontAlign = CType(objRow("ItemFontAlign"), Integer)
                        _ItemFontColor = CType(objRow("ItemFontColor"), String)
                        _ItemFontFamily = CType(objRow("ItemFontFamily"), String)
                        _ItemFontSize = CType(objRow("ItemFontSize"), String)
                        _ItemFontWeight = CType(objRow("ItemFontWeight"), String)
                        _ItemFontPadLeft = CType(objRow("ItemFontPadLeft"), Integer)
                        _ItemFontStyle = CType(objRow("ItemFontStyle"), String)
                        _ItemFontPadRight = CType(objRow("ItemFontPadRight"), Integer)
                        _HoverFontAlign = CType(objRow("HoverFontAlign"), Integer)
                        _HoverFontColor = CType(objRow("HoverFontColor"), String)
                        _HoverFontFamily = CType(objRow("HoverFontFamily"), String)
                        _HoverFontSize = CType(objRow("HoverFontSize"), String)
                        _HoverFontWeight = CType(objRow("HoverFontWeight"), String)
                        _HoverFontPadLeft = CType(objRow("HoverFontPadLeft"), Integer)
                        _HoverFontStyle = CType(objRow("HoverFontStyle"), String)
                        _HoverFontPadRight = CType(objRow("HoverFontPadRight"), Integer)
                        _ZIndex = CType(objRow("ZIndex"), Integer)
                        _DividerHeight = CType(objRow("DividerHeight"), Integer)
                        _DividerColor = CType(objRow("DividerColor"), String)
                        _Effect = CType(objRow("Effect"), Integer)
                        _ExpandMode = CType(objRow("ExpandMode"), Integer)
                        _ButtonBackgroundImage = CType(objRow("ButtonBackgroundImage"), String)
                        _SelectButtonBackgroundImage = CType(objRow("SelectButtonBackgroundImage"), String)
                        ' FollowYScroll and AutoSizeToFrame are the only Boolean reads, matching
                        ' the two Boolean columns in CreateDataset.
                        _FollowYScroll = CType(objRow("FollowYScroll"), Boolean)
                        _GenPrefix = CType(objRow("GenPrefix"), String)
                        _SectionHeight = CType(objRow("SectionHeight"), Integer)
                        _BHoverFontAlign = CType(objRow("BHoverFontAlign"), Integer)
                        _BHoverFontColor = CType(objRow("BHoverFontColor"), String)
                        _BHoverFontFamily = CType(objRow("BHoverFontFamily"), String)
                        _BHoverFontSize = CType(objRow("BHoverFontSize"), String)
                        _BHoverFontWeight = CType(objRow("BHoverFontWeight"), String)
                        _BHoverFontPadLeft = CType(objRow("BHoverFontPadLeft"), Integer)
                        _BHoverFontStyle = CType(objRow("BHoverFontStyle"), String)
                        _BHoverFontPadRight = CType(objRow("BHoverFontPadRight"), Integer)
                        ' IsEdit is read as Integer, not Boolean, in line with its Int32 column.
                        _IsEdit = CType(objRow("IsEdit"), Integer)
                        _BorderColor = CType(objRow("BorderColor"), String)
                        _CssClass = CType(objRow("CssClass"), String)
                        _DefaultTabCssOff = CType(objRow("DefaultTabCssOff"), String)
                        _DefaultTabCssOn = CType(objRow("DefaultTabCssOn"), String)
                        _DefaultItemCssOff = CType(objRow("DefaultItemCssOff"), String)
                        _DefaultItemCssOn = CType(objRow("DefaultItemCssOn"), String)
                        _IconPosition = CType(objRow("IconPosition"), Integer)
                        ' ScrollMode is the last field, in the same position as the last column
                        ' CreateDataset adds and the last argument passed to Fill below.
                        _ScrollMode = CType(objRow("ScrollMode"), Integer)

                    Else
                        ' Sizes the array to the row count. Three rows give indices 0 through 2.
                        ' Without Preserve, any objects the caller's array held are dropped.
                        ReDim objTabList(0 To objView.Count - 1)
                        ' intIndex was set to 0 before the branch and moves forward once per row,
                        ' so slot n holds the object built from view row n.
                        For Each objRow In objView
                            objTabList(intIndex) = New TabList
                            ' The arguments are positional, so their order must match Fill's
                            ' parameter list exactly. They cover the same columns, in the same
                            ' order, as the single-object branch. If a row fails to convert, slots
                            ' filled before it keep their objects, the failing slot and the ones
                            ' after it stay Nothing, and the method returns False.
                            objTabList(intIndex).Fill(CType(objRow("IDTabList"), Integer), CType(objRow("CreatedByUsersID"), Integer), CType(objRow("CreatedDate"), Date), CType(objRow("Title"), String), CType(objRow("PortalID"), Integer), CType(objRow("BackgroundColor"), String), CType(objRow("BackgroundImage"), String), CType(objRow("ButtonColor"), String), CType(objRow("ButtonInnerHighlightColor"), String), CType(objRow("ButtonInnerShadowColor"), String), CType(objRow("ButtonOuterHighlightColor"), String), CType(objRow("ButtonOuterShadowColor"), String), CType(objRow("ClearPixelImage"), String), CType(objRow("IconHeight"), Integer), CType(objRow("IconWidth"), Integer), CType(objRow("ItemSpacing"), Integer), CType(objRow("LoadingText"), String), CType(objRow("InnerHighlightColor"), String), CType(objRow("InnerShadowColor"), String), CType(objRow("OuterHighlightColor"), String), CType(objRow("OuterShadowColor"), String), CType(objRow("ScrollDownActiveImage"), String), CType(objRow("ScrollDownDisabledImage"), String), CType(objRow("ScrollDownEnabledImage"), String), CType(objRow("ScrollUpActiveImage"), String), CType(objRow("ScrollUpDisabledImage"), String), CType(objRow("ScrollUpEnabledImage"), String), CType(objRow("AutoSizeToFrame"), Boolean), CType(objRow("BorderSize"), Integer), CType(objRow("ButtonBorderSize"), Integer), CType(objRow("ButtonHeight"), Integer), CType(objRow("PanelHeight"), String), CType(objRow("PanelTop"), Integer), CType(objRow("PanelWidth"), String), CType(objRow("ButtonFontAlign"), Integer), CType(objRow("ButtonFontColor"), String), CType(objRow("ButtonFontFamily"), String), CType(objRow("ButtonFontSize"), String), CType(objRow("ButtonFontWeight"), String), CType(objRow("ButtonFontPadLeft"), Integer), CType(objRow("ButtonFontStyle"), String), CType(objRow("ButtonFontPadRight"), Integer), CType(objRow("ItemFontAlign"), Integer), CType(objRow("ItemFontColor"), String), CType(objRow("ItemFontFamily"), String), CType(objRow("ItemFontSize"), String), CType(objRow("ItemFontWeight"), String), CType(objRow("ItemFontPadLeft"), Integer), CType(objRow("ItemFontStyle"), String), CType(objRow("ItemFontPadRight"), Integer), CType(objRow("HoverFontAlign"), Integer), CType(objRow("HoverFontColor"), String), CType(objRow("HoverFontFamily"), String), CType(objRow("HoverFontSize"), String), CType(objRow("HoverFontWeight"), String), CType(objRow("HoverFontPadLeft"), Integer), CType(objRow("HoverFontStyle"), String), CType(objRow("HoverFontPadRight"), Integer), CType(objRow("ZIndex"), Integer), CType(objRow("DividerHeight"), Integer), CType(objRow("DividerColor"), String), CType(objRow("Effect"), Integer), CType(objRow("ExpandMode"), Integer), CType(objRow("ButtonBackgroundImage"), String), CType(objRow("SelectButtonBackgroundImage"), String), CType(objRow("FollowYScroll"), Boolean), CType(objRow("GenPrefix"), String), CType(objRow("SectionHeight"), Integer), CType(objRow("BHoverFontAlign"), Integer), CType(objRow("BHoverFontColor"), String), CType(objRow("BHoverFontFamily"), String), CType(objRow("BHoverFontSize"), String), CType(objRow("BHoverFontWeight"), String), CType(objRow("BHoverFontPadLeft"), Integer), CType(objRow("BHoverFontStyle"), String), CType(objRow("BHoverFontPadRight"), Integer), CType(objRow("IsEdit"), Integer), CType(objRow("BorderColor"), String), CType(objRow("CssClass"), String), CType(objRow("DefaultTabCssOff"), String), CType(objRow("DefaultTabCssOn"), String), CType(objRow("DefaultItemCssOff"), String), CType(objRow("DefaultItemCssOn"), String), CType(objRow("IconPosition"), Integer), CType(objRow("ScrollMode"), Integer))
                            intIndex = intIndex + 1
                        Next
                    End If
                Else
                    ' An empty table counts as failure: the caller's array variable is cleared and
                    ' False is returned. In single-object mode objTabList was already Nothing, so
                    ' this instance's fields are left untouched.
                    objTabList = Nothing
                    blnOK = False
                End If
            Catch ex As Exception
                ' ThrowErrors decides whether the exception is handed to RaiseError with this
                ' object as the source or published through the Exception Management Application
                ' Block.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Any caught exception, whether a conversion, column or table-index error, turns
                ' the result into False.
                blnOK = False
            End Try
            ' True only if the table had rows and every field of every row read converted.
            Return blnOK
        End Function
        ''' <summary>
        ''' Builds a new empty DataSet with one "TabList" table whose columns match what FromDataSet
        ''' reads, and stores it in the caller's variable. Any DataSet passed in is replaced, not
        ''' added to. Returns True unless building the schema throws.
        ''' </summary>
        Public Function CreateDataset(ByRef dsTabList As DataSet) As Boolean
            ' Assigning to the function name sets the return value in advance. Only the Catch
            ' block changes it, to False.
            CreateDataset = True
            Try

                Dim colPK As System.Data.DataColumn
                dsTabList = New DataSet
                ' Tables.Add returns the new table, and the With block adds columns to it. As the
                ' first and only table it sits at index 0, so FromDataSet's default TableIndex
                ' finds it. The IDTabList column is kept in colPK so it can become the primary key
                ' at the end.
                With dsTabList.Tables.Add("TabList")
                    '-- Add Columns to table
                    colPK = .Columns.Add("IDTabList", Type.GetType("System.Int32"))
                    ' Columns are listed in the same order as the fields FromDataSet reads.
                    ' FromDataSet looks columns up by name, so names and types must match it,
                    ' while the order of columns does not matter to it.
                    .Columns.Add("CreatedByUsersID", Type.GetType("System.Int32"))
                    .Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
                    .Columns.Add("Title", Type.GetType("System.String"))
                    .Columns.Add("PortalID", Type.GetType("System.Int32"))
                    .Columns.Add("BackgroundColor", Type.GetType("System.String"))
                    .Columns.Add("BackgroundImage", Type.GetType("System.String"))
                    .Columns.Add("ButtonColor", Type.GetType("System.String"))
                    .Columns.Add("ButtonInnerHighlightColor", Type.GetType("System.String"))
                    .Columns.Add("ButtonInnerShadowColor", Type.GetType("System.String"))
                    .Columns.Add("ButtonOuterHighlightColor", Type.GetType("System.String"))
                    .Columns.Add("ButtonOuterShadowColor", Type.GetType("System.String"))
                    .Columns.Add("ClearPixelImage", Type.GetType("System.String"))
                    .Columns.Add("IconHeight", Type.GetType("System.Int32"))
                    .Columns.Add("IconWidth", Type.GetType("System.Int32"))
                    .Columns.Add("ItemSpacing", Type.GetType("System.Int32"))
                    .Columns.Add("LoadingText", Type.GetType("System.String"))
                    .Columns.Add("InnerHighlightColor", Type.GetType("System.String"))
                    .Columns.Add("InnerShadowColor", Type.GetType("System.String"))
                    .Columns.Add("OuterHighlightColor", Type.GetType("System.String"))
                    .Columns.Add("OuterShadowColor", Type.GetType("System.String"))
                    .Columns.Add("ScrollDownActiveImage", Type.GetType("System.String"))
                    .Columns.Add("ScrollDownDisabledImage", Type.GetType("System.String"))
                    .Columns.Add("ScrollDownEnabledImage", Type.GetType("System.String"))
                    .Columns.Add("ScrollUpActiveImage", Type.GetType("System.String"))
                    .Columns.Add("ScrollUpDisabledImage", Type.GetType("System.String"))
                    .Columns.Add("ScrollUpEnabledImage", Type.GetType("System.String"))
                    ' Boolean columns hold True or False. FromDataSet converts them with CType to
                    ' Boolean, so a DBNull left in one of them makes the read fail.
                    .Columns.Add("AutoSizeToFrame", Type.GetType("System.Boolean"))
                    .Columns.Add("BorderSize", Type.GetType("System.Int32"))
                    .Columns.Add("ButtonBorderSize", Type.GetType("System.Int32"))
                    .Columns.Add("ButtonHeight", Type.GetType("System.Int32"))
                    ' PanelHeight and PanelWidth are String columns, unlike PanelTop, which is
                    ' Int32; FromDataSet reads each with the matching type.
                    .Columns.Add("PanelHeight", Type.GetType("System.String"))
                    .Columns.Add("PanelTop", Type.GetType("System.Int32"))
                    .Columns.Add("PanelWidth", Type.GetType("System.String"))
                    .Columns.Add("ButtonFontAlign", Type.GetType("System.Int32"))
                    .Columns.Add("ButtonFontColor", Type.GetType("System.String"))
                    .Columns.Add("ButtonFontFamily", Type.GetType("System.String"))
                    .Columns.Add("ButtonFontSize", Type.GetType("System.String"))
                    .Columns.Add("ButtonFontWeight", Type.GetType("System.String"))
                    .Columns.Add("ButtonFontPadLeft", Type.GetType("System.Int32"))
                    .Columns.Add("ButtonFontStyle", Type.GetType("System.String"))
                    .Columns.Add("ButtonFontPadRight", Type.GetType("System.Int32"))
                    .Columns.Add("ItemFontAlign", Type.GetType("System.Int32"))
                    .Columns.Add("ItemFontColor", Type.GetType("System.String"))
                    .Columns.Add("ItemFontFamily", Type.GetType("System.String"))
                    .Columns.Add("ItemFontSize", Type.GetType("System.String"))
                    .Columns.Add("ItemFontWeight", Type.GetType("System.String"))
                    .Columns.Add("ItemFontPadLeft", Type.GetType("System.Int32"))
                    .Columns.Add("ItemFontStyle", Type.GetType("System.String"))
                    .Columns.Add("ItemFontPadRight", Type.GetType("System.Int32"))
                    .Columns.Add("HoverFontAlign", Type.GetType("System.Int32"))
                    .Columns.Add("HoverFontColor", Type.GetType("System.String"))
                    .Columns.Add("HoverFontFamily", Type.GetType("System.String"))
                    .Columns.Add("HoverFontSize", Type.GetType("System.String"))
                    .Columns.Add("HoverFontWeight", Type.GetType("System.String"))
                    .Columns.Add("HoverFontPadLeft", Type.GetType("System.Int32"))
                    .Columns.Add("HoverFontStyle", Type.GetType("System.String"))
                    .Columns.Add("HoverFontPadRight", Type.GetType("System.Int32"))
                    ' ZIndex through SectionHeight follow the hover font group, in the same order
                    ' as the matching reads and Fill arguments in FromDataSet.
                    .Columns.Add("ZIndex", Type.GetType("System.Int32"))
                    .Columns.Add("DividerHeight", Type.GetType("System.Int32"))
                    .Columns.Add("DividerColor", Type.GetType("System.String"))
                    .Columns.Add("Effect", Type.GetType("System.Int32"))
                    .Columns.Add("ExpandMode", Type.GetType("System.Int32"))
                    .Columns.Add("ButtonBackgroundImage", Type.GetType("System.String"))
                    .Columns.Add("SelectButtonBackgroundImage", Type.GetType("System.String"))
                    .Columns.Add("FollowYScroll", Type.GetType("System.Boolean"))
                    .Columns.Add("GenPrefix", Type.GetType("System.String"))
                    .Columns.Add("SectionHeight", Type.GetType("System.Int32"))
                    .Columns.Add("BHoverFontAlign", Type.GetType("System.Int32"))
                    .Columns.Add("BHoverFontColor", Type.GetType("System.String"))
                    .Columns.Add("BHoverFontFamily", Type.GetType("System.String"))
                    .Columns.Add("BHoverFontSize", Type.GetType("System.String"))
                    .Columns.Add("BHoverFontWeight", Type.GetType("System.String"))
                    .Columns.Add("BHoverFontPadLeft", Type.GetType("System.Int32"))
                    .Columns.Add("BHoverFontStyle", Type.GetType("System.String"))
                    .Columns.Add("BHoverFontPadRight", Type.GetType("System.Int32"))
                    ' IsEdit is stored as Int32, matching its Integer read in FromDataSet.
                    .Columns.Add("IsEdit", Type.GetType("System.Int32"))
                    .Columns.Add("BorderColor", Type.GetType("System.String"))
                    .Columns.Add("CssClass", Type.GetType("System.String"))
                    .Columns.Add("DefaultTabCssOff", Type.GetType("System.String"))
                    .Columns.Add("DefaultTabCssOn", Type.GetType("System.String"))
                    .Columns.Add("DefaultItemCssOff", Type.GetType("System.String"))
                    .Columns.Add("DefaultItemCssOn", Type.GetType("System.String"))
                    .Columns.Add("IconPosition", Type.GetType("System.Int32"))
                    ' ScrollMode is the final column, matching the last field and the last Fill
                    ' argument in FromDataSet.
                    .Columns.Add("ScrollMode", Type.GetType("System.Int32"))
                    ' Setting the primary key makes IDTabList unique and non-null, so adding a row
                    ' with a repeated or missing ID throws. The other columns still accept DBNull,
                    ' but FromDataSet cannot convert DBNull, so rows meant for it must fill every
                    ' column.
                    .PrimaryKey = New System.Data.DataColumn() {colPK}
                End With
            Catch ex As Exception
                ' Errors are routed the same way as in FromDataSet: to RaiseError when ThrowErrors
                ' is set, otherwise to ExceptionManager.Publish.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' On failure the caller's variable may already point to the new DataSet with only
                ' some columns added, while the result is False.
                CreateDataset = False
            End Try
        End Function
#End Region

    End Class
End Namespace
