' Holds a menu item's identity, placement and tab fields, and flattens one or more menu items into
' rows of a "MenuItem" DataSet table. Every property setter follows the same sequence: it skips
' unchanged values, reports the change through PropertyChange with a cancel flag, and on
' acceptance marks the object dirty, stores the value and calls Validate. ToDataSet relies on
' CreateDataset to supply the table schema. It then writes either this instance's fields or each
' element of a passed array into that table. It returns Nothing whenever building the table fails.
Imports beldaVan.Transport
Imports beldaVan.Services
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Xml.Serialization

Namespace Transport
Partial Public Class MenuItem
    Inherits beldaVan.Transport.Base

#Region "Properties"

    ''' <summary>
    ''' Backing stores for the properties below; writing them directly bypasses the change
    ''' notification, the _IsDirty flag and the Validate call that the setters perform.
    ''' </summary>
    Private _iName, _Title As String
    Private _StartItemID As Integer
    Private _ParentItemID As Integer
    Private _Sort As Integer
    Private _AppendVars As String
    Private _tabType As Integer
    Private _tabItemID As Integer
    Private _Selected As Integer
    Private _Internal As Boolean
    Private _TabID As Integer
    Private _ElementsID As Integer
    Private _PortalID As Integer
    Private _EnableCounts As Integer

    ''' <summary>
    ''' Hidden from the property grid and from XML serialization, so the identifier is serialized
    ''' once, through the IDMenuItem attribute, rather than twice.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.Xml.Serialization.XmlIgnore()> Public Overrides Property ID() As Integer
        Get
            Return _IDMenuItem
        End Get
        Set(ByVal Value As Integer)
            ' Assigning the value already held raises no notification and leaves _IsDirty alone;
            ' for example, setting ID to 5 when it is already 5 does nothing.
            If Value <> _IDMenuItem Then
                Dim cancel As Boolean = False
                ' The change is reported under the name "IDMenuItem" even when it arrives through
                ' ID, so listeners see one name whichever property the caller used.
                PropertyChange(Me, "IDMenuItem", Value, _IDMenuItem, cancel)
                ' cancel starts False; if it is True after PropertyChange returns, the field and
                ' the dirty flag stay exactly as they were.
                If Not cancel Then
                    ' The dirty flag is raised before the assignment and Validate runs after it,
                    ' so Validate always sees the new value.
                    _IsDirty = True
                    _IDMenuItem = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter routes through ID instead of assigning _IDMenuItem itself, so both entry points
    ''' share one equality guard, one notification and one dirty/validate step.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("IDMenuItem")> _
    Public Property IDMenuItem() As Integer
        Get
            Return _IDMenuItem
        End Get
        Set(ByVal Value As Integer)
            Me.ID = Value
        End Set
    End Property

    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("iName")> _
    Public Property iName() As String
        Get
            Return _iName
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing as equal to an empty string, so changing iName
            ' from Nothing to "" (or back) counts as no change and fires nothing.
            If Value <> _iName Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iName", Value, _iName, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iName = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("Title")> _
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            ' Same guard as iName: a Title of Nothing and a Title of "" compare equal here, so
            ' switching between them is silently ignored.
            If Value <> _Title Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "Title", Value, _Title, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _Title = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("StartItemID")> _
    Public Property StartItemID() As Integer
        Get
            Return _StartItemID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _StartItemID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "StartItemID", Value, _StartItemID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _StartItemID = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Validate in this class sets _Valid True unconditionally, so any integer, including 0, a
    ''' negative number or this item's own ID, is accepted as the parent.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("ParentItemID")> _
    Public Property ParentItemID() As Integer
        Get
            Return _ParentItemID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _ParentItemID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ParentItemID", Value, _ParentItemID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ParentItemID = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("Sort")> _
    Public Property Sort() As Integer
        Get
            Return _Sort
        End Get
        Set(ByVal Value As Integer)
            ' Sort is stored as given; nothing here renumbers sibling items or checks for
            ' duplicate sort values, so ordering is left to whoever reads the rows.
            If Value <> _Sort Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "Sort", Value, _Sort, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _Sort = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("AppendVars")> _
    Public Property AppendVars() As String
        Get
            Return _AppendVars
        End Get
        Set(ByVal Value As String)
            ' Like the other string properties, AppendVars uses VB's Nothing-equals-empty
            ' comparison, so clearing it from Nothing to "" raises no change notification.
            If Value <> _AppendVars Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "AppendVars", Value, _AppendVars, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _AppendVars = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("tabType")> _
    Public Property tabType() As Integer
        Get
            Return _tabType
        End Get
        Set(ByVal Value As Integer)
            If Value <> _tabType Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "tabType", Value, _tabType, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _tabType = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("tabItemID")> _
    Public Property tabItemID() As Integer
        Get
            Return _tabItemID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _tabItemID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "tabItemID", Value, _tabItemID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _tabItemID = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("Selected")> _
    Public Property Selected() As Integer
        Get
            Return _Selected
        End Get
        Set(ByVal Value As Integer)
            If Value <> _Selected Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "Selected", Value, _Selected, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _Selected = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Internal is the one Boolean among these properties; XmlSerializer writes it as the attribute
    ''' text "true" or "false".
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("Internal")> _
    Public Property Internal() As Boolean
        Get
            Return _Internal
        End Get
        Set(ByVal Value As Boolean)
            ' Comparing Booleans, a change fires only when the value actually flips between True
            ' and False.
            If Value <> _Internal Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "Internal", Value, _Internal, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _Internal = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("TabID")> _
    Public Property TabID() As Integer
        Get
            Return _TabID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _TabID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "TabID", Value, _TabID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _TabID = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("ElementsID")> _
    Public Property ElementsID() As Integer
        Get
            Return _ElementsID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _ElementsID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ElementsID", Value, _ElementsID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ElementsID = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("PortalID")> _
    Public Property PortalID() As Integer
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _PortalID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "PortalID", Value, _PortalID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _PortalID = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("EnableCounts")> _
    Public Property EnableCounts() As Integer
        Get
            Return _EnableCounts
        End Get
        Set(ByVal Value As Integer)
            If Value <> _EnableCounts Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "EnableCounts", Value, _EnableCounts, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _EnableCounts = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property





#End Region


#Region " Public Methods "

    ''' <summary>
    ''' Sets _Valid True regardless of any field's value; because every accepted setter change calls
    ''' this, the object reports itself valid after any edit.
    ''' </summary>
    Public Overrides Sub Validate()
        _Valid = True
    End Sub

    ''' <summary>
    ''' With objMenuItem omitted or Nothing, the table gets exactly one row built from this
    ''' instance's fields. Otherwise it gets one row per array element, and this instance's own
    ''' fields are not written at all. For example, passing two items with IDs 7 and 9 yields two
    ''' rows carrying 7 and 9. The array is declared ByRef but never reassigned, so the caller's
    ''' reference is unchanged.
    ''' </summary>
    Public Function ToDataSet(Optional ByRef objMenuItem() As MenuItem = Nothing) As DataSet

        Try
            ' ds is not assigned in this method; the populated DataSet must come out of
            ' CreateDataset, otherwise no table exists to write into.
            Dim ds As DataSet
            Dim row As DataRow
            Dim item As MenuItem

            ' If CreateDataset returns False, both branches are skipped and control falls through
            ' to the final Return Nothing.
            If Me.CreateDataset(ds) Then

                If objMenuItem Is Nothing Then

                    ' NewRow creates a row with the table's columns but does not attach it; every
                    ' column name used below must exist in that schema, or the indexer throws and
                    ' the Catch turns the whole call into Nothing.
                    row = ds.Tables("MenuItem").NewRow
                    ' The single-instance branch reads private fields directly, while the array
                    ' branch reads public getters; the values are the same because each getter
                    ' returns its field.
                    row("IDMenuItem") = _IDMenuItem
                    row("iName") = _iName
                    row("Title") = _Title
                    row("StartItemID") = _StartItemID
                    row("ParentItemID") = _ParentItemID
                    row("Sort") = _Sort
                    row("AppendVars") = _AppendVars

                    row("tabType") = _tabType
                    row("tabItemID") = _tabItemID
                    row("Selected") = _Selected
                    ' The Boolean field is stored as a Boolean value, so the "Internal" column
                    ' must accept Boolean data or the assignment throws.
                    row("Internal") = _Internal
                    row("TabID") = _TabID
                    row("ElementsID") = _ElementsID
                    row("PortalID") = _PortalID
                    row("EnableCounts") = _EnableCounts
                    ' From here on the row takes values beyond this file's properties; every
                    ' column listed in this branch is also listed, in the same order, in the array
                    ' branch below, and a new column has to be added to both.
                    row("spCountType") = _spCountType
                    row("AuthorizedRoles") = _AuthorizedRoles
                    row("Release") = _Release
                    row("LastUpdated") = _LastUpdated
                    row("RequireLogin") = _RequireLogin
                    row("ShowTitle") = _ShowTitle
                    row("ShowImage") = _ShowImage


                    ' The "g"-prefixed group settings follow the same one-to-one field-to-column
                    ' copy with no conversion, so any type mismatch with the schema surfaces as an
                    ' exception here.
                    row("gChildSelectedCss") = _gChildSelectedCss
                    row("gExpandDirection") = _gExpandDirection
                    row("gExpandEffect") = _gExpandEffect
                    row("gExpandOffsetX") = _gExpandOffsetX
                    row("gExpandOffsetY") = _gExpandOffsetY
                    row("gOrientation") = _gOrientation

                    row("iChildExpandedCss") = _iChildExpandedCss
                    row("iChildExpandedImage") = _iChildExpandedImage
                    row("iChildExpandedLIcon") = _iChildExpandedLIcon
                    row("iChildExpandedRIcon") = _iChildExpandedRIcon
                    row("iChildSelectedCss") = _iChildSelectedCss
                    row("iChildSelectedCssDown") = _iChildSelectedCssDown
                    row("iChildSelectedCssOver") = _iChildSelectedCssOver
                    row("iChildSelectedImage") = _iChildSelectedImage
                    row("iChildSelectedImageDown") = _iChildSelectedImageDown
                    row("iChildSelectedImageOver") = _iChildSelectedImageOver
                    row("iChildRSelectedIcon") = _iChildRSelectedIcon
                    row("iChildRSelectedIconDown") = _iChildRSelectedIconDown
                    row("iChildRSelectedIconOver") = _iChildRSelectedIconOver
                    row("iChildLSelectedIcon") = _iChildLSelectedIcon
                    row("iChildLSelectedIconDown") = _iChildLSelectedIconDown
                    row("iChildLSelectedIconOver") = _iChildLSelectedIconOver

                    ' Order of assignment does not matter to the DataRow, but keeping it identical
                    ' to the array branch makes the two lists easy to compare when columns change.
                    row("gCss") = _gCss
                    row("gHeight") = _gHeight
                    row("GroupID") = _GroupID
                    row("gItemSpacing") = _gItemSpacing
                    row("gSelectedCss") = _gSelectedCss
                    row("gWidth") = _gWidth
                    row("iAlt") = _iAlt
                    row("iCausesValidation") = _iCausesValidation
                    row("iClientSideOnClick") = _iClientSideOnClick
                    row("iCss") = _iCss
                    row("iCssDown") = _iCssDown
                    row("iCssOver") = _iCssOver
                    row("iHeight") = _iHeight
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
                    row("iSCss") = _iSCss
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
                    row("iTextAlign") = _iTextAlign
                    row("iURL") = _iURL
                    row("iURLTarget") = _iURLTarget
                    row("iWidth") = _iWidth

                    ' The row joins the table only here; an exception in any earlier assignment
                    ' leaves the table without a half-filled row, although the DataSet is
                    ' discarded anyway.
                    ds.Tables("MenuItem").Rows.Add(row)

                Else

                    ' An empty array adds no rows and returns a DataSet whose MenuItem table is
                    ' empty. A Nothing element throws on item.ID, which discards every row already
                    ' built and yields Nothing.
                    For Each item In objMenuItem

                        row = ds.Tables("MenuItem").NewRow
                        ' item.ID returns the same backing field as item.IDMenuItem, so either
                        ' getter would produce the same column value.
                        row("IDMenuItem") = item.ID
                        row("iName") = item.iName
                        row("Title") = item.Title
                        row("StartItemID") = item.StartItemID
                        row("ParentItemID") = item.ParentItemID
                        row("Sort") = item.Sort
                        row("AppendVars") = item.AppendVars


                        ' The properties from tabType through EnableCounts are the ones defined in
                        ' this file; the rest come through getters the class exposes elsewhere.
                        row("tabType") = item.tabType
                        row("tabItemID") = item.tabItemID
                        row("Selected") = item.Selected
                        row("Internal") = item.Internal
                        row("TabID") = item.TabID
                        row("ElementsID") = item.ElementsID
                        row("PortalID") = item.PortalID
                        row("EnableCounts") = item.EnableCounts
                        row("spCountType") = item.spCountType
                        row("AuthorizedRoles") = item.AuthorizedRoles
                        row("Release") = item.Release
                        row("LastUpdated") = item.LastUpdated
                        row("RequireLogin") = item.RequireLogin
                        row("ShowTitle") = item.ShowTitle
                        row("ShowImage") = item.ShowImage

                        ' As in the single-instance branch, these group settings are copied one
                        ' column per property with no transformation.
                        row("gChildSelectedCss") = item.gChildSelectedCss
                        row("gExpandDirection") = item.gExpandDirection
                        row("gExpandEffect") = item.gExpandEffect
                        row("gExpandOffsetX") = item.gExpandOffsetX
                        row("gExpandOffsetY") = item.gExpandOffsetY
                        row("gOrientation") = item.gOrientation

                        row("iChildExpandedCss") = item.iChildExpandedCss
                        row("iChildExpandedImage") = item.iChildExpandedImage
                        row("iChildExpandedLIcon") = item.iChildExpandedLIcon
                        row("iChildExpandedRIcon") = item.iChildExpandedRIcon
                        row("iChildSelectedCss") = item.iChildSelectedCss
                        row("iChildSelectedCssDown") = item.iChildSelectedCssDown
                        row("iChildSelectedCssOver") = item.iChildSelectedCssOver
                        row("iChildSelectedImage") = item.iChildSelectedImage
                        row("iChildSelectedImageDown") = item.iChildSelectedImageDown
                        row("iChildSelectedImageOver") = item.iChildSelectedImageOver
                        row("iChildRSelectedIcon") = item.iChildRSelectedIcon
                        row("iChildRSelectedIconDown") = item.iChildRSelectedIconDown
                        row("iChildRSelectedIconOver") = item.iChildRSelectedIconOver
                        row("iChildLSelectedIcon") = item.iChildLSelectedIcon
                        row("iChildLSelectedIconDown") = item.iChildLSelectedIconDown
                        row("iChildLSelectedIconOver") = item.iChildLSelectedIconOver

                        row("gCss") = item.gCss
                        row("gHeight") = item.gHeight
                        row("GroupID") = item.GroupID
                        row("gItemSpacing") = item.gItemSpacing
                        row("gSelectedCss") = item.gSelectedCss
                        row("gWidth") = item.gWidth
                        row("iAlt") = item.iAlt
                        row("iCausesValidation") = item.iCausesValidation
                        row("iClientSideOnClick") = item.iClientSideOnClick
                        row("iCss") = item.iCss
                        row("iCssDown") = item.iCssDown
                        row("iCssOver") = item.iCssOver
                        row("iHeight") = item.iHeight
                        row("iID") = item.iID
                        row("iImage") = item.iImage
                        row("iImageDown") = item.iImageDown
                        row("iImageOver") = item.iImageOver
                        row("iIsDisabled") = item.iIsDisabled
                        ' The column list from this point matches the single-instance branch entry
                        ' for entry, including the same gap where no columns are written.
                        row("iItemType") = item.iItemType

                        row("iShortCut") = item.iShortCut
                        row("iLIcon") = item.iLIcon
                        row("iLIconDown") = item.iLIconDown
                        row("iLIconOver") = item.iLIconOver
                        row("iLIconWidth") = item.iLIconWidth
                        row("iLIconHeight") = item.iLIconHeight
                        row("iRIcon") = item.iRIcon
                        row("iRIconDown") = item.iRIconDown
                        row("iRIconOver") = item.iRIconOver
                        row("iRIconWidth") = item.iRIconWidth
                        row("iRIconHeight") = item.iRIconHeight
                        row("NoWrap") = item.NoWrap
                        row("iSearchText") = item.iSearchText
                        row("iSCss") = item.iSCss
                        row("iSCssDown") = item.iSCssDown
                        row("iSCssOver") = item.iSCssOver
                        row("iSImage") = item.iSImage
                        row("iSImageDown") = item.iSImageDown
                        row("iSImageOver") = item.iSImageOver
                        row("iSLIcon") = item.iSLIcon
                        row("iSLIconDown") = item.iSLIconDown
                        row("iSLIconOver") = item.iSLIconOver
                        row("iSRIcon") = item.iSRIcon
                        row("iSRIconDown") = item.iSRIconDown
                        row("iSRIconOver") = item.iSRIconOver
                        row("iTextAlign") = item.iTextAlign
                        row("iURL") = item.iURL
                        row("iURLTarget") = item.iURLTarget
                        row("iWidth") = item.iWidth
                        ' Rows are appended in array order, so element 0 becomes row 0; for three
                        ' items the table ends with rows 0, 1 and 2 in that sequence.
                        ds.Tables("MenuItem").Rows.Add(row)

                    Next

                End If

                ' Reached only when CreateDataset succeeded and every row was added without an
                ' exception.
                Return ds

            End If

        Catch err As Exception

            ' The exception is published through the Exception Management Application Block and
            ' then swallowed, so the caller never sees it and only receives Nothing.
            ExceptionManager.Publish(err)

        End Try

        ' Callers must test for Nothing, which means either CreateDataset returned False or an
        ' exception occurred while filling the table.
        Return Nothing

    End Function

#End Region


End Class
End Namespace
