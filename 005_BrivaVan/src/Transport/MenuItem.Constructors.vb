' Builds menu item records, either empty or from a full set of values, and copies one data set row
' into a property bag keyed by column name. The parameterless constructor passes "MenuItem" to
' Base and calls Validate. The full constructor passes the same name and hands every argument to
' Fill, which writes each one into its matching backing field and then calls Validate.
' ToPropertyBag gets a bag from CreatePropertyBag, picks one row through a DataView and copies its
' columns in by name. Any exception raised inside its Try block is published through the exception
' manager and turns the result into Nothing.
Imports beldaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core
Imports System.Web


Namespace Transport

    Partial Public Class MenuItem
        Inherits Base
        Implements IConvertible

#Region " Constructors / Destructors / Finalizers "
        ''' <summary>
        ''' Creates an instance without supplying any field values, so Validate runs on whatever the
        ''' fields hold before anything is assigned.
        ''' </summary>
        Public Sub New()
            ' Both constructors pass the same literal to Base, so an empty instance and a filled
            ' one begin from the same base setup.
            MyBase.New("MenuItem")
            ' Validate runs only after the base constructor has finished, so it sees a fully
            ' constructed object.
            Validate()
        End Sub

        ''' <summary>
        ''' The arguments are positional and must follow Fill's parameter order exactly. Many
        ''' neighbouring parameters are Strings or Integers, so swapping two of them still compiles
        ''' but silently stores each value in the wrong field.
        ''' </summary>
        Public Sub New(ByVal IDMenuItem As Integer, ByVal iName As String, ByVal Title As String, ByVal StartItemID As Integer, ByVal ParentItemID As Integer, ByVal Sort As Integer, ByVal AppendVars As String, ByVal tabType As Integer, ByVal tabItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal PortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String, ByVal Release As Integer, ByVal LastUpdated As DateTime, ByVal RequireLogin As Integer, ByVal ShowTitle As Boolean, ByVal ShowImage As Boolean, ByVal gChildSelectedCss As String, ByVal gExpandDirection As Integer, ByVal gExpandEffect As Integer, ByVal gExpandOffsetX As Integer, ByVal gExpandOffsetY As Integer, ByVal gOrientation As Integer, ByVal iChildExpandedCss As String, ByVal iChildExpandedImage As String, ByVal iChildExpandedLIcon As String, ByVal iChildExpandedRIcon As String, ByVal iChildSelectedCss As String, ByVal iChildSelectedCssDown As String, ByVal iChildSelectedCssOver As String, ByVal iChildSelectedImage As String, ByVal iChildSelectedImageDown As String, ByVal iChildSelectedImageOver As String, ByVal iChildRSelectedIcon As String, ByVal iChildRSelectedIconDown As String, ByVal iChildRSelectedIconOver As String, ByVal iChildLSelectedIcon As String, ByVal iChildLSelectedIconDown As String, ByVal iChildLSelectedIconOver As String, ByVal gCss As String, ByVal gHeight As String, ByVal GroupID As String, ByVal gItemSpacing As Integer, ByVal gSelectedCss As String, ByVal gWidth As String, ByVal iAlt As String, ByVal iCausesValidation As Boolean, ByVal iClientSideOnClick As String, ByVal iCss As String, ByVal iCssDown As String, ByVal iCssOver As String, ByVal iHeight As String, ByVal iID As String, ByVal iImage As String, ByVal iImageDown As String, ByVal iImageOver As String, ByVal iIsDisabled As Boolean, ByVal iItemType As Integer, ByVal iShortCut As String, ByVal iLIcon As String, ByVal iLIconDown As String, ByVal iLIconOver As String, ByVal iLIconWidth As Integer, ByVal iLIconHeight As Integer, ByVal iRIcon As String, ByVal iRIconDown As String, ByVal iRIconOver As String, ByVal iRIconWidth As Integer, ByVal iRIconHeight As Integer, ByVal NoWrap As Boolean, ByVal iSearchText As String, ByVal iSCss As String, ByVal iSCssDown As String, ByVal iSCssOver As String, ByVal iSImage As String, ByVal iSImageDown As String, ByVal iSImageOver As String, ByVal iSLIcon As String, ByVal iSLIconDown As String, ByVal iSLIconOver As String, ByVal iSRIcon As String, ByVal iSRIconDown As String, ByVal iSRIconOver As String, ByVal iTextAlign As Integer, ByVal iURL As String, ByVal iURLTarget As String, ByVal iWidth As String)
            MyBase.New("MenuItem")
            ' Fill calls Validate at its end, so this constructor needs no Validate call of its
            ' own.
            Fill(IDMenuItem, iName, Title, StartItemID, ParentItemID, Sort, AppendVars, tabType, tabItemID, Selected, Internal, TabID, ElementsID, PortalID, EnableCounts, spCountType, AuthorizedRoles, Release, LastUpdated, RequireLogin, ShowTitle, ShowImage, gChildSelectedCss, gExpandDirection, gExpandEffect, gExpandOffsetX, gExpandOffsetY, gOrientation, iChildExpandedCss, iChildExpandedImage, iChildExpandedLIcon, iChildExpandedRIcon, iChildSelectedCss, iChildSelectedCssDown, iChildSelectedCssOver, iChildSelectedImage, iChildSelectedImageDown, iChildSelectedImageOver, iChildRSelectedIcon, iChildRSelectedIconDown, iChildRSelectedIconOver, iChildLSelectedIcon, iChildLSelectedIconDown, iChildLSelectedIconOver, gCss, gHeight, GroupID, gItemSpacing, gSelectedCss, gWidth, iAlt, iCausesValidation, iClientSideOnClick, iCss, iCssDown, iCssOver, iHeight, iID, iImage, iImageDown, iImageOver, iIsDisabled, iItemType, iShortCut, iLIcon, iLIconDown, iLIconOver, iLIconWidth, iLIconHeight, iRIcon, iRIconDown, iRIconOver, iRIconWidth, iRIconHeight, NoWrap, iSearchText, iSCss, iSCssDown, iSCssOver, iSImage, iSImageDown, iSImageOver, iSLIcon, iSLIconDown, iSLIconOver, iSRIcon, iSRIconDown, iSRIconOver, iTextAlign, iURL, iURLTarget, iWidth)
        End Sub

        ''' <summary>
        ''' Fill is public, so it can also reload an instance that already exists. Every field is
        ''' overwritten, and no argument is checked for Nothing or range here. Any checking is left
        ''' to the Validate call at the end.
        ''' </summary>
        Public Sub Fill(ByVal IDMenuItem As Integer, ByVal iName As String, ByVal Title As String, ByVal StartItemID As Integer, ByVal ParentItemID As Integer, ByVal Sort As Integer, ByVal AppendVars As String, ByVal tabType As Integer, ByVal tabItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal PortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String, ByVal Release As Integer, ByVal LastUpdated As DateTime, ByVal RequireLogin As Integer, ByVal ShowTitle As Boolean, ByVal ShowImage As Boolean, ByVal gChildSelectedCss As String, ByVal gExpandDirection As Integer, ByVal gExpandEffect As Integer, ByVal gExpandOffsetX As Integer, ByVal gExpandOffsetY As Integer, ByVal gOrientation As Integer, ByVal iChildExpandedCss As String, ByVal iChildExpandedImage As String, ByVal iChildExpandedLIcon As String, ByVal iChildExpandedRIcon As String, ByVal iChildSelectedCss As String, ByVal iChildSelectedCssDown As String, ByVal iChildSelectedCssOver As String, ByVal iChildSelectedImage As String, ByVal iChildSelectedImageDown As String, ByVal iChildSelectedImageOver As String, ByVal iChildRSelectedIcon As String, ByVal iChildRSelectedIconDown As String, ByVal iChildRSelectedIconOver As String, ByVal iChildLSelectedIcon As String, ByVal iChildLSelectedIconDown As String, ByVal iChildLSelectedIconOver As String, ByVal gCss As String, ByVal gHeight As String, ByVal GroupID As String, ByVal gItemSpacing As Integer, ByVal gSelectedCss As String, ByVal gWidth As String, ByVal iAlt As String, ByVal iCausesValidation As Boolean, ByVal iClientSideOnClick As String, ByVal iCss As String, ByVal iCssDown As String, ByVal iCssOver As String, ByVal iHeight As String, ByVal iID As String, ByVal iImage As String, ByVal iImageDown As String, ByVal iImageOver As String, ByVal iIsDisabled As Boolean, ByVal iItemType As Integer, ByVal iShortCut As String, ByVal iLIcon As String, ByVal iLIconDown As String, ByVal iLIconOver As String, ByVal iLIconWidth As Integer, ByVal iLIconHeight As Integer, ByVal iRIcon As String, ByVal iRIconDown As String, ByVal iRIconOver As String, ByVal iRIconWidth As Integer, ByVal iRIconHeight As Integer, ByVal NoWrap As Boolean, ByVal iSearchText As String, ByVal iSCss As String, ByVal iSCssDown As String, ByVal iSCssOver As String, ByVal iSImage As String, ByVal iSImageDown As String, ByVal iSImageOver As String, ByVal iSLIcon As String, ByVal iSLIconDown As String, ByVal iSLIconOver As String, ByVal iSRIcon As String, ByVal iSRIconDown As String, ByVal iSRIconOver As String, ByVal iTextAlign As Integer, ByVal iURL As String, ByVal iURLTarget As String, ByVal iWidth As String)
            ' Each assignment copies the parameter of the same name into its underscore-prefixed
            ' field, in the same order as the parameter list. Keeping that order, and the column
            ' order in ToPropertyBag, makes a missing or misplaced field easy to spot.
            _IDMenuItem = IDMenuItem
            _iName = iName
            _Title = Title
            _StartItemID = StartItemID
            _ParentItemID = ParentItemID
            _Sort = Sort
            _AppendVars = AppendVars
            _tabType = tabType
            _tabItemID = tabItemID
            _Selected = Selected
            _Internal = Internal
            _TabID = TabID
            _ElementsID = ElementsID
            _PortalID = PortalID
            _EnableCounts = EnableCounts
            _spCountType = spCountType
            _AuthorizedRoles = AuthorizedRoles
            _Release = Release
            ' LastUpdated is a DateTime value type, so it can never be Nothing here. A caller with
            ' no date passes DateTime's default value, and it is stored unchanged.
            _LastUpdated = LastUpdated
            _RequireLogin = RequireLogin
            _ShowTitle = ShowTitle
            _ShowImage = ShowImage
            ' From here the g-prefixed and i-prefixed values are stored as they arrive. String
            ' arguments are kept as given, whether Nothing, empty or otherwise.
            _gChildSelectedCss = gChildSelectedCss
            _gExpandDirection = gExpandDirection
            _gExpandEffect = gExpandEffect
            _gExpandOffsetX = gExpandOffsetX
            _gExpandOffsetY = gExpandOffsetY
            _gOrientation = gOrientation
            _iChildExpandedCss = iChildExpandedCss
            _iChildExpandedImage = iChildExpandedImage
            _iChildExpandedLIcon = iChildExpandedLIcon
            _iChildExpandedRIcon = iChildExpandedRIcon
            _iChildSelectedCss = iChildSelectedCss
            _iChildSelectedCssDown = iChildSelectedCssDown
            _iChildSelectedCssOver = iChildSelectedCssOver
            _iChildSelectedImage = iChildSelectedImage
            _iChildSelectedImageDown = iChildSelectedImageDown
            _iChildSelectedImageOver = iChildSelectedImageOver
            _iChildRSelectedIcon = iChildRSelectedIcon
            _iChildRSelectedIconDown = iChildRSelectedIconDown
            _iChildRSelectedIconOver = iChildRSelectedIconOver
            _iChildLSelectedIcon = iChildLSelectedIcon
            _iChildLSelectedIconDown = iChildLSelectedIconDown
            _iChildLSelectedIconOver = iChildLSelectedIconOver
            _gCss = gCss
            _gHeight = gHeight
            _GroupID = GroupID
            _gItemSpacing = gItemSpacing
            _gSelectedCss = gSelectedCss
            _gWidth = gWidth
            _iAlt = iAlt
            _iCausesValidation = iCausesValidation
            _iClientSideOnClick = iClientSideOnClick
            _iCss = iCss
            _iCssDown = iCssDown
            _iCssOver = iCssOver
            _iHeight = iHeight
            _iID = iID
            _iImage = iImage
            _iImageDown = iImageDown
            _iImageOver = iImageOver
            _iIsDisabled = iIsDisabled
            _iItemType = iItemType
            _iShortCut = iShortCut
            _iLIcon = iLIcon
            _iLIconDown = iLIconDown
            _iLIconOver = iLIconOver
            _iLIconWidth = iLIconWidth
            _iLIconHeight = iLIconHeight
            _iRIcon = iRIcon
            _iRIconDown = iRIconDown
            _iRIconOver = iRIconOver
            _iRIconWidth = iRIconWidth
            _iRIconHeight = iRIconHeight
            _NoWrap = NoWrap
            _iSearchText = iSearchText
            _iSCss = iSCss
            _iSCssDown = iSCssDown
            _iSCssOver = iSCssOver
            _iSImage = iSImage
            _iSImageDown = iSImageDown
            _iSImageOver = iSImageOver
            _iSLIcon = iSLIcon
            _iSLIconDown = iSLIconDown
            _iSLIconOver = iSLIconOver
            _iSRIcon = iSRIcon
            _iSRIconDown = iSRIconDown
            _iSRIconOver = iSRIconOver
            _iTextAlign = iTextAlign
            _iURL = iURL
            _iURLTarget = iURLTarget
            _iWidth = iWidth
            ' Validate runs only after the last field is written, so it sees the complete new
            ' state. If it ran earlier while an existing instance was being reloaded, it would
            ' judge a mix of old and new values.
            Validate()
        End Sub
#End Region
#Region " Methods "

        ''' <summary>
        ''' Copies one row of the menu item data set into a new property bag, one property per
        ''' column. The data set is only read here, never reassigned.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsMenuItem As System.Data.DataSet, Optional ByVal RowIndex As Integer = 0, _
                                    Optional ByVal TableIndex As Integer = 0, _
                                    Optional ByVal DefaultProperty As String = Nothing, _
                                    Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

            ' Holds the single selected row view; it is assigned only when the requested row
            ' exists.
            Dim rowView As DataRowView
            ' pb starts as Nothing. The calls below read pb.Properties, so they depend on
            ' CreatePropertyBag leaving a bag in pb.
            Dim pb As beldaVan.Core.Support.PropertyBag = Nothing
            ' A missing data set returns a bag made with no default or display property and no
            ' column values. This call sits outside the Try, so an exception thrown here reaches
            ' the caller instead of being published.
            If dsMenuItem Is Nothing Then Return CreatePropertyBag(pb, Nothing, Nothing)
            Dim isValid As Boolean = True
            ' The Try covers bag creation, table lookup, row selection and every column copy. A
            ' bad TableIndex, a missing column name or a missing property key therefore ends up in
            ' the Catch below.
            Try
                ' When CreatePropertyBag returns Nothing, Nothing is returned at once and no
                ' column is read.
                If CreatePropertyBag(pb, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                ' A new DataView over the table has no sort or filter and shows only current rows,
                ' so deleted rows are skipped. Example: in a table whose second of three rows is
                ' deleted, dv.Count is 2 and RowIndex 1 reaches the table's third row.
                Dim dv As DataView = New DataView(dsMenuItem.Tables(TableIndex))
                ' An index past the last row is not an error: the bag comes back with no column
                ' values copied. Example: with two visible rows, RowIndex 2 gives 2 <= 2 and
                ' returns pb as it is. A negative RowIndex passes this test and fails on the next
                ' line, which leads to the Catch.
                If dv.Count <= RowIndex Then Return pb
                ' This is the only row read; the other rows of the table are ignored.
                rowView = dv(RowIndex)
                ' Each line reads a column by name and passes its raw value to the property with
                ' the same key. A null database column arrives as DBNull.Value, not Nothing, and
                ' is handed on in that form. Both the column and the property key must exist, or
                ' the whole copy fails in the Catch.
                pb.Properties("IDMenuItem").InitializeValues(rowView("IDMenuItem"))
                pb.Properties("iName").InitializeValues(rowView("iName"))
                pb.Properties("Title").InitializeValues(rowView("Title"))
                ' StartItemID and ParentItemID are copied as plain values here. No lookup of the
                ' items they name takes place in this method.
                pb.Properties("StartItemID").InitializeValues(rowView("StartItemID"))
                pb.Properties("ParentItemID").InitializeValues(rowView("ParentItemID"))
                pb.Properties("Sort").InitializeValues(rowView("Sort"))
                pb.Properties("AppendVars").InitializeValues(rowView("AppendVars"))
                pb.Properties("tabType").InitializeValues(rowView("tabType"))
                pb.Properties("tabItemID").InitializeValues(rowView("tabItemID"))
                pb.Properties("Selected").InitializeValues(rowView("Selected"))
                pb.Properties("Internal").InitializeValues(rowView("Internal"))
                pb.Properties("TabID").InitializeValues(rowView("TabID"))
                pb.Properties("ElementsID").InitializeValues(rowView("ElementsID"))
                pb.Properties("PortalID").InitializeValues(rowView("PortalID"))
                pb.Properties("EnableCounts").InitializeValues(rowView("EnableCounts"))
                pb.Properties("spCountType").InitializeValues(rowView("spCountType"))
                pb.Properties("AuthorizedRoles").InitializeValues(rowView("AuthorizedRoles"))
                pb.Properties("Release").InitializeValues(rowView("Release"))
                ' LastUpdated is copied as the column's raw object, without the value-type
                ' conversion that Fill's DateTime parameter would impose.
                pb.Properties("LastUpdated").InitializeValues(rowView("LastUpdated"))
                pb.Properties("RequireLogin").InitializeValues(rowView("RequireLogin"))
                pb.Properties("ShowTitle").InitializeValues(rowView("ShowTitle"))
                pb.Properties("ShowImage").InitializeValues(rowView("ShowImage"))
                ' The g-prefixed columns follow in the same order as Fill's parameters, so the two
                ' lists can be compared line by line when a column is added or removed.
                pb.Properties("gChildSelectedCss").InitializeValues(rowView("gChildSelectedCss"))
                pb.Properties("gExpandDirection").InitializeValues(rowView("gExpandDirection"))
                pb.Properties("gExpandEffect").InitializeValues(rowView("gExpandEffect"))
                pb.Properties("gExpandOffsetX").InitializeValues(rowView("gExpandOffsetX"))
                pb.Properties("gExpandOffsetY").InitializeValues(rowView("gExpandOffsetY"))
                pb.Properties("gOrientation").InitializeValues(rowView("gOrientation"))
                pb.Properties("iChildExpandedCss").InitializeValues(rowView("iChildExpandedCss"))
                pb.Properties("iChildExpandedImage").InitializeValues(rowView("iChildExpandedImage"))
                pb.Properties("iChildExpandedLIcon").InitializeValues(rowView("iChildExpandedLIcon"))
                pb.Properties("iChildExpandedRIcon").InitializeValues(rowView("iChildExpandedRIcon"))
                pb.Properties("iChildSelectedCss").InitializeValues(rowView("iChildSelectedCss"))
                pb.Properties("iChildSelectedCssDown").InitializeValues(rowView("iChildSelectedCssDown"))
                pb.Properties("iChildSelectedCssOver").InitializeValues(rowView("iChildSelectedCssOver"))
                pb.Properties("iChildSelectedImage").InitializeValues(rowView("iChildSelectedImage"))
                pb.Properties("iChildSelectedImageDown").InitializeValues(rowView("iChildSelectedImageDown"))
                pb.Properties("iChildSelectedImageOver").InitializeValues(rowView("iChildSelectedImageOver"))
                pb.Properties("iChildRSelectedIcon").InitializeValues(rowView("iChildRSelectedIcon"))
                pb.Properties("iChildRSelectedIconDown").InitializeValues(rowView("iChildRSelectedIconDown"))
                pb.Properties("iChildRSelectedIconOver").InitializeValues(rowView("iChildRSelectedIconOver"))
                pb.Properties("iChildLSelectedIcon").InitializeValues(rowView("iChildLSelectedIcon"))
                pb.Properties("iChildLSelectedIconDown").InitializeValues(rowView("iChildLSelectedIconDown"))
                pb.Properties("iChildLSelectedIconOver").InitializeValues(rowView("iChildLSelectedIconOver"))
                pb.Properties("gCss").InitializeValues(rowView("gCss"))
                ' gHeight and gWidth are copied as raw objects here, although Fill takes them as
                ' Strings, so no type conversion happens at this point.
                pb.Properties("gHeight").InitializeValues(rowView("gHeight"))
                pb.Properties("GroupID").InitializeValues(rowView("GroupID"))
                pb.Properties("gItemSpacing").InitializeValues(rowView("gItemSpacing"))
                pb.Properties("gSelectedCss").InitializeValues(rowView("gSelectedCss"))
                pb.Properties("gWidth").InitializeValues(rowView("gWidth"))
                pb.Properties("iAlt").InitializeValues(rowView("iAlt"))
                pb.Properties("iCausesValidation").InitializeValues(rowView("iCausesValidation"))
                pb.Properties("iClientSideOnClick").InitializeValues(rowView("iClientSideOnClick"))
                pb.Properties("iCss").InitializeValues(rowView("iCss"))
                pb.Properties("iCssDown").InitializeValues(rowView("iCssDown"))
                pb.Properties("iCssOver").InitializeValues(rowView("iCssOver"))
                pb.Properties("iHeight").InitializeValues(rowView("iHeight"))
                ' The iID column goes into the property keyed iID, which is separate from the
                ' IDMenuItem key set at the top.
                pb.Properties("iID").InitializeValues(rowView("iID"))
                pb.Properties("iImage").InitializeValues(rowView("iImage"))
                pb.Properties("iImageDown").InitializeValues(rowView("iImageDown"))
                pb.Properties("iImageOver").InitializeValues(rowView("iImageOver"))
                pb.Properties("iIsDisabled").InitializeValues(rowView("iIsDisabled"))
                pb.Properties("iItemType").InitializeValues(rowView("iItemType"))
                pb.Properties("iShortCut").InitializeValues(rowView("iShortCut"))
                pb.Properties("iLIcon").InitializeValues(rowView("iLIcon"))
                pb.Properties("iLIconDown").InitializeValues(rowView("iLIconDown"))
                pb.Properties("iLIconOver").InitializeValues(rowView("iLIconOver"))
                ' The icon width and height columns are copied without any range check; whatever
                ' the row holds is passed through unchanged.
                pb.Properties("iLIconWidth").InitializeValues(rowView("iLIconWidth"))
                pb.Properties("iLIconHeight").InitializeValues(rowView("iLIconHeight"))
                pb.Properties("iRIcon").InitializeValues(rowView("iRIcon"))
                pb.Properties("iRIconDown").InitializeValues(rowView("iRIconDown"))
                pb.Properties("iRIconOver").InitializeValues(rowView("iRIconOver"))
                pb.Properties("iRIconWidth").InitializeValues(rowView("iRIconWidth"))
                pb.Properties("iRIconHeight").InitializeValues(rowView("iRIconHeight"))
                pb.Properties("NoWrap").InitializeValues(rowView("NoWrap"))
                pb.Properties("iSearchText").InitializeValues(rowView("iSearchText"))
                ' The iS-prefixed columns are copied in the same order as Fill's parameters. Any
                ' rename must be made in the table, in the bag keys and in this list together.
                pb.Properties("iSCss").InitializeValues(rowView("iSCss"))
                pb.Properties("iSCssDown").InitializeValues(rowView("iSCssDown"))
                pb.Properties("iSCssOver").InitializeValues(rowView("iSCssOver"))
                pb.Properties("iSImage").InitializeValues(rowView("iSImage"))
                pb.Properties("iSImageDown").InitializeValues(rowView("iSImageDown"))
                pb.Properties("iSImageOver").InitializeValues(rowView("iSImageOver"))
                pb.Properties("iSLIcon").InitializeValues(rowView("iSLIcon"))
                pb.Properties("iSLIconDown").InitializeValues(rowView("iSLIconDown"))
                pb.Properties("iSLIconOver").InitializeValues(rowView("iSLIconOver"))
                pb.Properties("iSRIcon").InitializeValues(rowView("iSRIcon"))
                pb.Properties("iSRIconDown").InitializeValues(rowView("iSRIconDown"))
                pb.Properties("iSRIconOver").InitializeValues(rowView("iSRIconOver"))
                ' iTextAlign is passed through as the stored value, with no mapping to any
                ' alignment type in this method.
                pb.Properties("iTextAlign").InitializeValues(rowView("iTextAlign"))
                pb.Properties("iURL").InitializeValues(rowView("iURL"))
                pb.Properties("iURLTarget").InitializeValues(rowView("iURLTarget"))
                ' This is the last column copied. If every copy succeeds, pb holds the whole row
                ' when it is returned below.
                pb.Properties("iWidth").InitializeValues(rowView("iWidth"))
            Catch exc As Exception
                ' The exception is published rather than rethrown, so the caller never sees it
                ' directly.
                ExceptionManager.Publish(exc)
                ' Clearing pb throws away a partly filled bag. A caller therefore gets Nothing
                ' both for a creation failure and for a failed column copy, and cannot tell the
                ' two apart.
                pb = Nothing
            End Try

            ' This is reached after a full copy or after the Catch, giving either the filled bag
            ' or Nothing. Earlier Return statements inside the Try cover the failed-creation and
            ' missing-row cases.
            Return pb
        End Function

#End Region

    End Class

End Namespace
