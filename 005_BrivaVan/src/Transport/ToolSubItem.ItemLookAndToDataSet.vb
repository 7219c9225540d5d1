' Holds the change-tracked display properties of a ToolSubItem and turns items into a DataSet.
' Every setter follows the same sequence. It compares the new value with the backing field and
' calls the base class's PropertyChange with the new value, the old value and a ByRef cancel flag.
' Only if cancel stays False does it mark the object dirty, store the value and call Validate.
' ToDataSet asks CreateDataset for a DataSet and fills its "ToolSubItem" table with one row, taken
' either from this instance's fields or from each element of a passed array. Any exception is
' published and turned into a Nothing result.
Imports beldaVan.Transport
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport
Partial Public Class ToolSubItem : Inherits Base : Implements IConvertible

#Region " Properties "

	''' <summary>
	''' This setter is the template every property in this region repeats. A change to the compare,
	''' notify, mark, store and validate sequence therefore has to be made in all of them to keep
	''' their behaviour uniform.
	''' </summary>
	<System.Xml.Serialization.XmlAttribute("iID"), System.ComponentModel.Description("")> Public Property iID() As String
		Get
			Return _iID
		End Get
		Set(ByVal Value As String)
			' With String operands, VB's = treats Nothing and "" as equal. Assigning "" to a field
			' still holding Nothing, or the reverse, is therefore not a change: no PropertyChange
			' call is made, _IsDirty keeps its value and the field keeps what it had.
			If Not Value = _iID Then
                Dim cancel As Boolean = False
                ' The old value is read from the field before it changes. cancel starts False and is
                ' only read back afterwards, so if PropertyChange sets it to True, the field,
                ' _IsDirty and validation are all left untouched.
                MyBase.PropertyChange(Me, "iID", Value, _iID, cancel)
                If cancel = False Then
                    ' _IsDirty is raised before the field is written and before Validate runs, so
                    ' validation already sees the object as modified.
                    _IsDirty = True
                    _iID = Value
                    ' Validate's result is not read here. If it throws, the new value and _IsDirty
                    ' = True have already been stored, because nothing in the setter rolls them
                    ' back.
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iImage"), System.ComponentModel.Description("")> Public Property iImage() As String
		Get
			Return _iImage
		End Get
		Set(ByVal Value As String)
			' With _iImage = "a.gif", assigning "b.gif" calls PropertyChange(Me, "iImage",
			' "b.gif", "a.gif", cancel), so the new value is passed ahead of the old one.
			If Not Value = _iImage Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iImage", Value, _iImage, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iImage = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	''' <summary>
	''' The property name handed to PropertyChange is a string literal. Renaming the property
	''' without editing that literal would report its changes under the old name.
	''' </summary>
	<System.Xml.Serialization.XmlAttribute("iImageDown"), System.ComponentModel.Description("")> Public Property iImageDown() As String
		Get
			Return _iImageDown
		End Get
		Set(ByVal Value As String)
			If Not Value = _iImageDown Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iImageDown", Value, _iImageDown, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iImageDown = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iImageOver"), System.ComponentModel.Description("")> Public Property iImageOver() As String
		Get
			Return _iImageOver
		End Get
		Set(ByVal Value As String)
			' Writing the value the field already holds stops at this comparison. Repeated writes
			' of an unchanged value raise no notification and never set _IsDirty.
			If Not Value = _iImageOver Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iImageOver", Value, _iImageOver, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iImageOver = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iIsDisabled"), System.ComponentModel.Description("")> Public Property iIsDisabled() As Boolean
		Get
			Return _iIsDisabled
		End Get
		Set(ByVal Value As Boolean)
			' Only a real flip reaches PropertyChange. Setting True on a field already True does
			' nothing, while False to True, or True to False, runs the full sequence.
			If Not Value = _iIsDisabled Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iIsDisabled", Value, _iIsDisabled, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iIsDisabled = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iItemType"), System.ComponentModel.Description("")> Public Property iItemType() As Integer
		Get
			Return _iItemType
		End Get
		Set(ByVal Value As Integer)
			' Going from 0 to 3, PropertyChange receives 3 as the new value and 0 as the old one.
			' If cancel comes back True, _iItemType stays 0, so assigning 3 again later asks
			' PropertyChange again.
			If Not Value = _iItemType Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iItemType", Value, _iItemType, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iItemType = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	''' <summary>
	''' The shortcut is kept as whatever string is assigned. The setter checks no format itself and
	''' leaves any checking to Validate.
	''' </summary>
	<System.Xml.Serialization.XmlAttribute("iShortCut"), System.ComponentModel.Description("")> Public Property iShortCut() As String
		Get
			Return _iShortCut
		End Get
		Set(ByVal Value As String)
			If Not Value = _iShortCut Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iShortCut", Value, _iShortCut, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iShortCut = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	''' <summary>
	''' The left-icon properties are independent setters. Setting width and then height of the same
	''' icon raises two PropertyChange calls, marks dirty twice and runs Validate twice.
	''' </summary>
	<System.Xml.Serialization.XmlAttribute("iLIcon"), System.ComponentModel.Description("")> Public Property iLIcon() As String
		Get
			Return _iLIcon
		End Get
		Set(ByVal Value As String)
			If Not Value = _iLIcon Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iLIcon", Value, _iLIcon, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iLIcon = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iLIconDown"), System.ComponentModel.Description("")> Public Property iLIconDown() As String
		Get
			Return _iLIconDown
		End Get
		Set(ByVal Value As String)
			If Not Value = _iLIconDown Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iLIconDown", Value, _iLIconDown, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iLIconDown = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iLIconOver"), System.ComponentModel.Description("")> Public Property iLIconOver() As String
		Get
			Return _iLIconOver
		End Get
		Set(ByVal Value As String)
			If Not Value = _iLIconOver Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iLIconOver", Value, _iLIconOver, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iLIconOver = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	''' <summary>
	''' This width is an Integer and is compared numerically, unlike iWidth, which is a String.
	''' There, "16" and "16px" count as different values even though both name the same size.
	''' </summary>
	<System.Xml.Serialization.XmlAttribute("iLIconWidth"), System.ComponentModel.Description("")> Public Property iLIconWidth() As Integer
		Get
			Return _iLIconWidth
		End Get
		Set(ByVal Value As Integer)
			If Not Value = _iLIconWidth Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iLIconWidth", Value, _iLIconWidth, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iLIconWidth = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iLIconHeight"), System.ComponentModel.Description("")> Public Property iLIconHeight() As Integer
		Get
			Return _iLIconHeight
		End Get
		Set(ByVal Value As Integer)
			If Not Value = _iLIconHeight Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iLIconHeight", Value, _iLIconHeight, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iLIconHeight = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	''' <summary>
	''' Each right-icon property, like every property here, is copied into a column of the same name
	''' by ToDataSet. A new property therefore also needs a column in the "ToolSubItem" table and a
	''' line in both branches of ToDataSet.
	''' </summary>
	<System.Xml.Serialization.XmlAttribute("iRIcon"), System.ComponentModel.Description("")> Public Property iRIcon() As String
		Get
			Return _iRIcon
		End Get
		Set(ByVal Value As String)
			If Not Value = _iRIcon Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iRIcon", Value, _iRIcon, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iRIcon = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iRIconDown"), System.ComponentModel.Description("")> Public Property iRIconDown() As String
		Get
			Return _iRIconDown
		End Get
		Set(ByVal Value As String)
			If Not Value = _iRIconDown Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iRIconDown", Value, _iRIconDown, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iRIconDown = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iRIconOver"), System.ComponentModel.Description("")> Public Property iRIconOver() As String
		Get
			Return _iRIconOver
		End Get
		Set(ByVal Value As String)
			If Not Value = _iRIconOver Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iRIconOver", Value, _iRIconOver, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iRIconOver = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iRIconWidth"), System.ComponentModel.Description("")> Public Property iRIconWidth() As Integer
		Get
			Return _iRIconWidth
		End Get
		Set(ByVal Value As Integer)
			If Not Value = _iRIconWidth Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iRIconWidth", Value, _iRIconWidth, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iRIconWidth = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iRIconHeight"), System.ComponentModel.Description("")> Public Property iRIconHeight() As Integer
		Get
			Return _iRIconHeight
		End Get
		Set(ByVal Value As Integer)
			' If PropertyChange cancels a change from 16 to 24, _iRIconHeight stays 16 and no
			' Validate call is made for that attempt.
			If Not Value = _iRIconHeight Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iRIconHeight", Value, _iRIconHeight, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iRIconHeight = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	''' <summary>
	''' The XML attribute name, the PropertyChange literal and the ToDataSet column all read
	''' "NoWrap". Renaming any one of them must be matched in the others.
	''' </summary>
	<System.Xml.Serialization.XmlAttribute("NoWrap"), System.ComponentModel.Description("")> Public Property NoWrap() As Boolean
		Get
			Return _NoWrap
		End Get
		Set(ByVal Value As Boolean)
			If Not Value = _NoWrap Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "NoWrap", Value, _NoWrap, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _NoWrap = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iSearchText"), System.ComponentModel.Description("")> Public Property iSearchText() As String
		Get
			Return _iSearchText
		End Get
		Set(ByVal Value As String)
			' No trimming happens before the comparison or the store, so spaces around an assigned
			' search text are kept exactly as given.
			If Not Value = _iSearchText Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iSearchText", Value, _iSearchText, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSearchText = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	''' <summary>
	''' The setters do not link the S-prefixed style and image properties to their unprefixed
	''' counterparts. Changing iCss, for example, leaves iSCss untouched, and each must be set on
	''' its own.
	''' </summary>
	<System.Xml.Serialization.XmlAttribute("iSCssDown"), System.ComponentModel.Description("")> Public Property iSCssDown() As String
		Get
			Return _iSCssDown
		End Get
		Set(ByVal Value As String)
			If Not Value = _iSCssDown Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iSCssDown", Value, _iSCssDown, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSCssDown = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iSCssOver"), System.ComponentModel.Description("")> Public Property iSCssOver() As String
		Get
			Return _iSCssOver
		End Get
		Set(ByVal Value As String)
			If Not Value = _iSCssOver Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iSCssOver", Value, _iSCssOver, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSCssOver = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iSImage"), System.ComponentModel.Description("")> Public Property iSImage() As String
		Get
			Return _iSImage
		End Get
		Set(ByVal Value As String)
			If Not Value = _iSImage Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iSImage", Value, _iSImage, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSImage = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iSImageDown"), System.ComponentModel.Description("")> Public Property iSImageDown() As String
		Get
			Return _iSImageDown
		End Get
		Set(ByVal Value As String)
			If Not Value = _iSImageDown Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iSImageDown", Value, _iSImageDown, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSImageDown = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iSImageOver"), System.ComponentModel.Description("")> Public Property iSImageOver() As String
		Get
			Return _iSImageOver
		End Get
		Set(ByVal Value As String)
			If Not Value = _iSImageOver Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iSImageOver", Value, _iSImageOver, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSImageOver = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	''' <summary>
	''' As with the other icon states, setting iSLIcon does not update iSLIconDown or iSLIconOver.
	''' </summary>
	<System.Xml.Serialization.XmlAttribute("iSLIcon"), System.ComponentModel.Description("")> Public Property iSLIcon() As String
		Get
			Return _iSLIcon
		End Get
		Set(ByVal Value As String)
			If Not Value = _iSLIcon Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iSLIcon", Value, _iSLIcon, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSLIcon = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iSLIconDown"), System.ComponentModel.Description("")> Public Property iSLIconDown() As String
		Get
			Return _iSLIconDown
		End Get
		Set(ByVal Value As String)
			If Not Value = _iSLIconDown Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iSLIconDown", Value, _iSLIconDown, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSLIconDown = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iSLIconOver"), System.ComponentModel.Description("")> Public Property iSLIconOver() As String
		Get
			Return _iSLIconOver
		End Get
		Set(ByVal Value As String)
			If Not Value = _iSLIconOver Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iSLIconOver", Value, _iSLIconOver, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSLIconOver = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iSRIcon"), System.ComponentModel.Description("")> Public Property iSRIcon() As String
		Get
			Return _iSRIcon
		End Get
		Set(ByVal Value As String)
			If Not Value = _iSRIcon Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iSRIcon", Value, _iSRIcon, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSRIcon = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iSRIconDown"), System.ComponentModel.Description("")> Public Property iSRIconDown() As String
		Get
			Return _iSRIconDown
		End Get
		Set(ByVal Value As String)
			If Not Value = _iSRIconDown Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iSRIconDown", Value, _iSRIconDown, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSRIconDown = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iSRIconOver"), System.ComponentModel.Description("")> Public Property iSRIconOver() As String
		Get
			Return _iSRIconOver
		End Get
		Set(ByVal Value As String)
			If Not Value = _iSRIconOver Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iSRIconOver", Value, _iSRIconOver, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSRIconOver = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iURLTarget"), System.ComponentModel.Description("")> Public Property iURLTarget() As String
		Get
			Return _iURLTarget
		End Get
		Set(ByVal Value As String)
			' The target string is stored as assigned. The setter does not check it against any
			' fixed set of values.
			If Not Value = _iURLTarget Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iURLTarget", Value, _iURLTarget, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iURLTarget = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iCss"), System.ComponentModel.Description("")> Public Property iCss() As String
		Get
			Return _iCss
		End Get
		Set(ByVal Value As String)
			If Not Value = _iCss Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iCss", Value, _iCss, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iCss = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iSCss"), System.ComponentModel.Description("")> Public Property iSCss() As String
		Get
			Return _iSCss
		End Get
		Set(ByVal Value As String)
			If Not Value = _iSCss Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iSCss", Value, _iSCss, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSCss = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iTextAlign"), System.ComponentModel.Description("")> Public Property iTextAlign() As Integer
		Get
			Return _iTextAlign
		End Get
		Set(ByVal Value As Integer)
			' The setter accepts any Integer, including negatives, with no range applied before
			' the value is stored.
			If Not Value = _iTextAlign Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iTextAlign", Value, _iTextAlign, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iTextAlign = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

	<System.Xml.Serialization.XmlAttribute("iWidth"), System.ComponentModel.Description("")> Public Property iWidth() As String
		Get
			Return _iWidth
		End Get
		Set(ByVal Value As String)
			' Because this width is a String, its comparison is textual: changing "100" to "100px"
			' is a change and reaches PropertyChange.
			If Not Value = _iWidth Then
                Dim cancel As Boolean = False
                MyBase.PropertyChange(Me, "iWidth", Value, _iWidth, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iWidth = Value
                    Me.Validate()
                End If
			End If
		End Set
    End Property

#End Region


#Region " ToDataSet "

    ''' <summary>
    ''' The "ToolSubItem" table receives one row per item and no other table is touched. A Nothing
    ''' result means either that CreateDataset returned False or that an exception was published, so
    ''' callers must check for Nothing. The array is passed ByRef but is only read.
    ''' </summary>
    Public Function ToDataSet(Optional ByRef objToolSubItem() As ToolSubItem = Nothing) As DataSet
        Try
            ' dsPassed starts as Nothing and is used only after CreateDataset returns True. The
            ' code relies on that call supplying the DataSet, since a Nothing value would throw at
            ' Tables and end in the Catch.
            Dim dsPassed As DataSet
            If CreateDataset(dsPassed) Then

                Dim Row As DataRow

                ' Omitting the argument selects the single-row branch. An empty array is not
                ' Nothing, so it takes the loop branch and returns the DataSet with no rows added.
                If objToolSubItem Is Nothing Then
                    ' NewRow gives a row with the table's columns that is not yet part of the
                    ' table. Each column name below must match the table exactly, otherwise the
                    ' indexer throws and the method returns Nothing.
                    Row = dsPassed.Tables("ToolSubItem").NewRow()
                    ' This branch reads the backing fields directly rather than the properties.
                    ' The row reflects the fields as they stand, regardless of _IsDirty or of what
                    ' Validate found.
                    Row("IDToolSubItem") = _IDToolSubItem
                    Row("ToolItemID") = _ToolItemID
					Row("iName") = _iName
					Row("Title") = _Title
					Row("iAlt") = _iAlt
					Row("Sort") = _Sort
					Row("AppendVars") = _AppendVars
					Row("tabType") = _tabType
					Row("tabItemID") = _tabItemID
					Row("Selected") = _Selected
					Row("Internal") = _Internal
                    Row("TabID") = _TabID
                    Row("ElementsID") = _ElementsID
                    Row("PortalID") = _PortalID
                    Row("EnableCounts") = _EnableCounts
                    Row("spCountType") = _spCountType
                    Row("AuthorizedRoles") = _AuthorizedRoles
                    Row("RequireLogin") = _RequireLogin
                    Row("Release") = _Release
                    Row("LastUpdated") = _LastUpdated
					Row("iURL") = _iURL
					Row("ShowTitle") = _ShowTitle
					Row("ShowImage") = _ShowImage
					Row("iCausesValidation") = _iCausesValidation
					Row("iClientSideOnClick") = _iClientSideOnClick
					Row("iCssDown") = _iCssDown
					Row("iCssOver") = _iCssOver
					Row("iHeight") = _iHeight
					Row("iID") = _iID
					Row("iImage") = _iImage
					Row("iImageDown") = _iImageDown
					Row("iImageOver") = _iImageOver
					Row("iIsDisabled") = _iIsDisabled
					Row("iItemType") = _iItemType
					Row("iShortCut") = _iShortCut
					Row("iLIcon") = _iLIcon
					Row("iLIconDown") = _iLIconDown
					Row("iLIconOver") = _iLIconOver
					Row("iLIconWidth") = _iLIconWidth
					Row("iLIconHeight") = _iLIconHeight
					Row("iRIcon") = _iRIcon
					Row("iRIconDown") = _iRIconDown
					Row("iRIconOver") = _iRIconOver
					Row("iRIconWidth") = _iRIconWidth
					Row("iRIconHeight") = _iRIconHeight
					Row("NoWrap") = _NoWrap
					Row("iSearchText") = _iSearchText
					Row("iSCssDown") = _iSCssDown
					Row("iSCssOver") = _iSCssOver
					Row("iSImage") = _iSImage
					Row("iSImageDown") = _iSImageDown
					Row("iSImageOver") = _iSImageOver
					Row("iSLIcon") = _iSLIcon
					Row("iSLIconDown") = _iSLIconDown
					Row("iSLIconOver") = _iSLIconOver
					Row("iSRIcon") = _iSRIcon
					Row("iSRIconDown") = _iSRIconDown
					Row("iSRIconOver") = _iSRIconOver
					Row("iURLTarget") = _iURLTarget
					Row("iCss") = _iCss
					Row("iSCss") = _iSCss
					Row("iTextAlign") = _iTextAlign
					Row("iWidth") = _iWidth
                    ' Rows.Add attaches the row, and ADO.NET marks an added row's state as Added.
                    ' Until this call the filled row is not visible in the table.
                    dsPassed.Tables("ToolSubItem").Rows.Add(Row)
                Else
                    ' Rows are appended in array order, one per element. The same object appearing
                    ' twice in the array produces two rows with equal values.
                    For Each eMod As ToolSubItem In objToolSubItem
                        ' A Nothing element makes the first member access throw. The Catch then
                        ' returns Nothing, discarding the rows already added for earlier elements.
                        Row = dsPassed.Tables("ToolSubItem").NewRow()
                        ' The key column comes from eMod.ID here but from _IDToolSubItem in the
                        ' single-row branch. The two branches fill the same column through
                        ' different members.
                        Row("IDToolSubItem") = eMod.ID
                        Row("ToolItemID") = eMod.ToolItemID
						Row("iName") = eMod.iName
						Row("Title") = eMod.Title
						Row("iAlt") = eMod.iAlt
						Row("Sort") = eMod.Sort
						Row("AppendVars") = eMod.AppendVars
						Row("tabType") = eMod.tabType
						Row("tabItemID") = eMod.tabItemID
						Row("Selected") = eMod.Selected
						Row("Internal") = eMod.Internal
                        Row("TabID") = eMod.TabID
                        Row("ElementsID") = eMod.ElementsID
                        Row("PortalID") = eMod.PortalID
                        Row("EnableCounts") = eMod.EnableCounts
                        Row("spCountType") = eMod.spCountType
                        Row("AuthorizedRoles") = eMod.AuthorizedRoles
                        Row("RequireLogin") = eMod.RequireLogin
                        Row("Release") = eMod.Release
                        Row("LastUpdated") = eMod.LastUpdated
						Row("iURL") = eMod.iURL
						Row("ShowTitle") = eMod.ShowTitle
						Row("ShowImage") = eMod.ShowImage
						Row("iCausesValidation") = eMod.iCausesValidation
						Row("iClientSideOnClick") = eMod.iClientSideOnClick
						Row("iCssDown") = eMod.iCssDown
						Row("iCssOver") = eMod.iCssOver
						Row("iHeight") = eMod.iHeight
						Row("iID") = eMod.iID
						Row("iImage") = eMod.iImage
						Row("iImageDown") = eMod.iImageDown
						Row("iImageOver") = eMod.iImageOver
						Row("iIsDisabled") = eMod.iIsDisabled
						Row("iItemType") = eMod.iItemType
						Row("iShortCut") = eMod.iShortCut
						Row("iLIcon") = eMod.iLIcon
						Row("iLIconDown") = eMod.iLIconDown
						Row("iLIconOver") = eMod.iLIconOver
						Row("iLIconWidth") = eMod.iLIconWidth
						Row("iLIconHeight") = eMod.iLIconHeight
						Row("iRIcon") = eMod.iRIcon
						Row("iRIconDown") = eMod.iRIconDown
						Row("iRIconOver") = eMod.iRIconOver
						Row("iRIconWidth") = eMod.iRIconWidth
						Row("iRIconHeight") = eMod.iRIconHeight
						Row("NoWrap") = eMod.NoWrap
						Row("iSearchText") = eMod.iSearchText
						Row("iSCssDown") = eMod.iSCssDown
						Row("iSCssOver") = eMod.iSCssOver
						Row("iSImage") = eMod.iSImage
						Row("iSImageDown") = eMod.iSImageDown
						Row("iSImageOver") = eMod.iSImageOver
						Row("iSLIcon") = eMod.iSLIcon
						Row("iSLIconDown") = eMod.iSLIconDown
						Row("iSLIconOver") = eMod.iSLIconOver
						Row("iSRIcon") = eMod.iSRIcon
						Row("iSRIconDown") = eMod.iSRIconDown
						Row("iSRIconOver") = eMod.iSRIconOver
						Row("iURLTarget") = eMod.iURLTarget
						Row("iCss") = eMod.iCss
						Row("iSCss") = eMod.iSCss
						Row("iTextAlign") = eMod.iTextAlign
						Row("iWidth") = eMod.iWidth
                        dsPassed.Tables("ToolSubItem").Rows.Add(Row)
                    Next
                End If

                ' The DataSet is returned only from inside the successful CreateDataset branch.
                ' Every other path falls through to the final Return.
                Return dsPassed

            End If

        Catch ex As Exception
            ' The exception is published and not rethrown. Control continues to the Return below,
            ' so the caller sees only a Nothing result.
            ExceptionManager.Publish(ex)
        End Try
        ' Reached when CreateDataset returns False or after an exception has been published.
        Return Nothing
    End Function

#End Region


End Class
End Namespace
