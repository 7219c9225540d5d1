Namespace Transport
Partial Public Class MenuItem
    Inherits beldaVan.Transport.Base
    Implements IConvertible

#Region " Properties "

#Region " Class Property Declarations "

	''' <summary>
	''' Backing field for spCountType; it starts as Nothing, like every String field here, until a
	''' setter or the XML serializer assigns it.
	''' </summary>
	Dim _spCountType As String
	''' <summary>
	''' XmlSerializer works through this public property rather than the private field, so
	''' deserialization runs the full setter, including PropertyChange, the dirty flag and Validate,
	''' for every attribute whose value differs from the field's default.
	''' </summary>
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("spCountType")> _
	Public Property spCountType() As String
		Get
			Return Me._spCountType
		End Get
		Set(ByVal Value As String)
			' VB string comparison treats Nothing and "" as equal, so assigning "" to a field that
			' is still Nothing counts as no change: no event is raised and the object does not
			' become dirty.
			If Value <> Me._spCountType Then
				' A fresh local that starts as False on every call, so the change goes ahead
				' unless PropertyChange turns it True.
				Dim cancel As Boolean
				' Called before the field changes, so a handler still sees the old value in the
				' object and gets the new value ("Value") and the old value as arguments; the
				' literal name is all that identifies the property, so it must be renamed along
				' with the property and its XmlAttribute.
				Me.PropertyChange(Me, "spCountType", Value, Me._spCountType, cancel)
				If Not cancel Then
					' Dirty is set before the store and is never cleared here; changing "A" to "B"
					' and back to "A" still leaves the object dirty.
					Me._IsDirty = True
					Me._spCountType = Value

					' Validate runs after the store so it checks the new value; if it throws, the
					' new value and the dirty flag have already been kept.
					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' One string field; this setter does not split, trim or otherwise interpret its contents.
	''' </summary>
	Dim _AuthorizedRoles As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("AuthorizedRoles")> _
	Public Property AuthorizedRoles() As String
		Get
			Return Me._AuthorizedRoles
		End Get
		Set(ByVal Value As String)
			If Value <> Me._AuthorizedRoles Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "AuthorizedRoles", Value, Me._AuthorizedRoles, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._AuthorizedRoles = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Integer backing field, so a new object starts with 0.
	''' </summary>
	Dim _Release As Integer
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("Release")> _
	Public Property Release() As Integer
		Get
			Return Me._Release
		End Get
		Set(ByVal Value As Integer)
			' On a new object, setting Release to 0 matches the default and does nothing; setting
			' it to 3 raises PropertyChange with 3 as new and 0 as old, then marks the object
			' dirty.
			If Value <> Me._Release Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "Release", Value, Me._Release, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._Release = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property


    ''' <summary>
    ''' The last time the record was updated
    ''' </summary>
    <System.ComponentModel.Description("The last time the record was updated"), Xml.Serialization.XmlAttribute("LastUpdated")> _
    Public Property LastUpdated() As Date
        Get
            ' Returns the stored Date; until something is assigned this is the default Date value.
            Return Me._LastUpdated
        End Get
        Set(ByVal Value As Date)
            ' Dates are compared down to the tick, so assigning the same moment again does
            ' nothing, while assigning the current time twice a moment apart counts as two
            ' separate changes.
            If Value <> Me._LastUpdated Then
                Dim cancel As Boolean
                Me.PropertyChange(Me, "LastUpdated", Value, Me._LastUpdated, cancel)
                If Not cancel Then
                    ' Assigning the timestamp itself marks the object dirty, so stamping
                    ' LastUpdated after a save leaves the object dirty again.
                    Me._IsDirty = True
                    Me._LastUpdated = Value

                    Me.Validate()
                End If
            End If
        End Set
    End Property


	''' <summary>
	''' Held as an Integer rather than a Boolean; the setter accepts any integer, for example 2 or
	''' -1, not just 0 and 1.
	''' </summary>
	Dim _RequireLogin As Integer
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("RequireLogin")> _
	Public Property RequireLogin() As Integer
		Get
			Return Me._RequireLogin
		End Get
		Set(ByVal Value As Integer)
			If Value <> Me._RequireLogin Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "RequireLogin", Value, Me._RequireLogin, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._RequireLogin = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Boolean backing field that starts as False.
	''' </summary>
	Dim _ShowTitle As Boolean
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("ShowTitle")> _
	Public Property ShowTitle() As Boolean
		Get
			Return Me._ShowTitle
		End Get
		Set(ByVal Value As Boolean)
			' A Boolean has only two states, so any set that gets past this check flips the value:
			' False to True raises the event, True to True is ignored.
			If Value <> Me._ShowTitle Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "ShowTitle", Value, Me._ShowTitle, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._ShowTitle = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Stored separately from ShowTitle; nothing in these setters stops both flags from being False
	''' at once.
	''' </summary>
	Dim _ShowImage As Boolean
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("ShowImage")> _
	Public Property ShowImage() As Boolean
		Get
			Return Me._ShowImage
		End Get
		Set(ByVal Value As Boolean)
			If Value <> Me._ShowImage Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "ShowImage", Value, Me._ShowImage, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._ShowImage = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property


	''' <summary>
	''' String backing field, stored exactly as given.
	''' </summary>
	Dim _gChildSelectedCss As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("gChildSelectedCss")> _
	Public Property gChildSelectedCss() As String
		Get
			Return Me._gChildSelectedCss
		End Get
		Set(ByVal Value As String)
			If Value <> Me._gChildSelectedCss Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "gChildSelectedCss", Value, Me._gChildSelectedCss, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._gChildSelectedCss = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Plain Integer; this setter does no range or enum check, so any value, including negatives,
	''' is stored unless PropertyChange cancels it.
	''' </summary>
	Dim _gExpandDirection As Integer
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("gExpandDirection")> _
	Public Property gExpandDirection() As Integer
		Get
			Return Me._gExpandDirection
		End Get
		Set(ByVal Value As Integer)
			' If the value 0 is assigned to a new object, nothing happens because it matches the
			' field's default.
			If Value <> Me._gExpandDirection Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "gExpandDirection", Value, Me._gExpandDirection, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._gExpandDirection = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	Dim _gExpandEffect As Integer
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("gExpandEffect")> _
	Public Property gExpandEffect() As Integer
		Get
			Return Me._gExpandEffect
		End Get
		Set(ByVal Value As Integer)
			If Value <> Me._gExpandEffect Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "gExpandEffect", Value, Me._gExpandEffect, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._gExpandEffect = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Integer offset with no bounds check; negative values such as -5 are stored as they are.
	''' </summary>
	Dim _gExpandOffsetX As Integer
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("gExpandOffsetX")> _
	Public Property gExpandOffsetX() As Integer
		Get
			Return Me._gExpandOffsetX
		End Get
		Set(ByVal Value As Integer)
			If Value <> Me._gExpandOffsetX Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "gExpandOffsetX", Value, Me._gExpandOffsetX, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._gExpandOffsetX = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Independent of gExpandOffsetX; changing both raises two separate PropertyChange events and
	''' runs Validate twice.
	''' </summary>
	Dim _gExpandOffsetY As Integer
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("gExpandOffsetY")> _
	Public Property gExpandOffsetY() As Integer
		Get
			Return Me._gExpandOffsetY
		End Get
		Set(ByVal Value As Integer)
			If Value <> Me._gExpandOffsetY Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "gExpandOffsetY", Value, Me._gExpandOffsetY, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._gExpandOffsetY = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Integer with no mapping or checks here; whatever number is assigned is stored.
	''' </summary>
	Dim _gOrientation As Integer
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("gOrientation")> _
	Public Property gOrientation() As Integer
		Get
			Return Me._gOrientation
		End Get
		Set(ByVal Value As Integer)
			If Value <> Me._gOrientation Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "gOrientation", Value, Me._gOrientation, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._gOrientation = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' From here on, each of the iChild String properties has its own field and its own event;
	''' setting three of them in a row runs PropertyChange and Validate three times, once after each
	''' store.
	''' </summary>
	Dim _iChildExpandedCss As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iChildExpandedCss")> _
	Public Property iChildExpandedCss() As String
		Get
			Return Me._iChildExpandedCss
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iChildExpandedCss Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iChildExpandedCss", Value, Me._iChildExpandedCss, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iChildExpandedCss = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Stored as given; the setter does not check that the text refers to anything that exists.
	''' </summary>
	Dim _iChildExpandedImage As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iChildExpandedImage")> _
	Public Property iChildExpandedImage() As String
		Get
			Return Me._iChildExpandedImage
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iChildExpandedImage Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iChildExpandedImage", Value, Me._iChildExpandedImage, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iChildExpandedImage = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	Dim _iChildExpandedLIcon As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iChildExpandedLIcon")> _
	Public Property iChildExpandedLIcon() As String
		Get
			Return Me._iChildExpandedLIcon
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iChildExpandedLIcon Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iChildExpandedLIcon", Value, Me._iChildExpandedLIcon, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iChildExpandedLIcon = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Kept separately from iChildExpandedLIcon; the two never take each other's value.
	''' </summary>
	Dim _iChildExpandedRIcon As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iChildExpandedRIcon")> _
	Public Property iChildExpandedRIcon() As String
		Get
			Return Me._iChildExpandedRIcon
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iChildExpandedRIcon Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iChildExpandedRIcon", Value, Me._iChildExpandedRIcon, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iChildExpandedRIcon = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' String backing field that starts as Nothing.
	''' </summary>
	Dim _iChildSelectedCss As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iChildSelectedCss")> _
	Public Property iChildSelectedCss() As String
		Get
			Return Me._iChildSelectedCss
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iChildSelectedCss Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iChildSelectedCss", Value, Me._iChildSelectedCss, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iChildSelectedCss = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' The Down and Over variants are separate fields; nothing here fills them in from
	''' iChildSelectedCss when they are left as Nothing.
	''' </summary>
	Dim _iChildSelectedCssDown As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iChildSelectedCssDown")> _
	Public Property iChildSelectedCssDown() As String
		Get
			Return Me._iChildSelectedCssDown
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iChildSelectedCssDown Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iChildSelectedCssDown", Value, Me._iChildSelectedCssDown, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iChildSelectedCssDown = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	Dim _iChildSelectedCssOver As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iChildSelectedCssOver")> _
	Public Property iChildSelectedCssOver() As String
		Get
			Return Me._iChildSelectedCssOver
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iChildSelectedCssOver Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iChildSelectedCssOver", Value, Me._iChildSelectedCssOver, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iChildSelectedCssOver = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' String backing field, compared with VB's string rules in its setter like the others.
	''' </summary>
	Dim _iChildSelectedImage As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iChildSelectedImage")> _
	Public Property iChildSelectedImage() As String
		Get
			Return Me._iChildSelectedImage
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iChildSelectedImage Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iChildSelectedImage", Value, Me._iChildSelectedImage, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iChildSelectedImage = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' String backing field that starts as Nothing.
	''' </summary>
	Dim _iChildSelectedImageDown As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iChildSelectedImageDown")> _
	Public Property iChildSelectedImageDown() As String
		Get
			Return Me._iChildSelectedImageDown
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iChildSelectedImageDown Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iChildSelectedImageDown", Value, Me._iChildSelectedImageDown, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iChildSelectedImageDown = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	Dim _iChildSelectedImageOver As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iChildSelectedImageOver")> _
	Public Property iChildSelectedImageOver() As String
		Get
			Return Me._iChildSelectedImageOver
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iChildSelectedImageOver Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iChildSelectedImageOver", Value, Me._iChildSelectedImageOver, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iChildSelectedImageOver = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property


	''' <summary>
	''' String backing field, separate from its Down and Over counterparts below.
	''' </summary>
	Dim _iChildRSelectedIcon As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iChildRSelectedIcon")> _
	Public Property iChildRSelectedIcon() As String
		Get
			Return Me._iChildRSelectedIcon
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iChildRSelectedIcon Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iChildRSelectedIcon", Value, Me._iChildRSelectedIcon, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iChildRSelectedIcon = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property


	''' <summary>
	''' String backing field, stored exactly as given.
	''' </summary>
	Dim _iChildRSelectedIconDown As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iChildRSelectedIconDown")> _
	Public Property iChildRSelectedIconDown() As String
		Get
			Return Me._iChildRSelectedIconDown
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iChildRSelectedIconDown Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iChildRSelectedIconDown", Value, Me._iChildRSelectedIconDown, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iChildRSelectedIconDown = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	Dim _iChildRSelectedIconOver As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iChildRSelectedIconOver")> _
	Public Property iChildRSelectedIconOver() As String
		Get
			Return Me._iChildRSelectedIconOver
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iChildRSelectedIconOver Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iChildRSelectedIconOver", Value, Me._iChildRSelectedIconOver, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iChildRSelectedIconOver = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' The L-prefixed icon fields mirror the R-prefixed ones but have no link to them; each is set
	''' and validated on its own.
	''' </summary>
	Dim _iChildLSelectedIcon As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iChildLSelectedIcon")> _
	Public Property iChildLSelectedIcon() As String
		Get
			Return Me._iChildLSelectedIcon
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iChildLSelectedIcon Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iChildLSelectedIcon", Value, Me._iChildLSelectedIcon, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iChildLSelectedIcon = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	Dim _iChildLSelectedIconDown As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iChildLSelectedIconDown")> _
	Public Property iChildLSelectedIconDown() As String
		Get
			Return Me._iChildLSelectedIconDown
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iChildLSelectedIconDown Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iChildLSelectedIconDown", Value, Me._iChildLSelectedIconDown, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iChildLSelectedIconDown = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' String backing field with the same change-check, event, dirty-flag and Validate steps as the
	''' others.
	''' </summary>
	Dim _iChildLSelectedIconOver As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iChildLSelectedIconOver")> _
	Public Property iChildLSelectedIconOver() As String
		Get
			Return Me._iChildLSelectedIconOver
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iChildLSelectedIconOver Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iChildLSelectedIconOver", Value, Me._iChildLSelectedIconOver, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iChildLSelectedIconOver = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' String backing field that starts as Nothing.
	''' </summary>
	Dim _gCss As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("gCss")> _
	Public Property gCss() As String
		Get
			Return Me._gCss
		End Get
		Set(ByVal Value As String)
			If Value <> Me._gCss Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "gCss", Value, Me._gCss, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._gCss = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Kept as a String, not a number, so no parsing takes place; two spellings of the same size
	''' are different strings and count as a change.
	''' </summary>
	Dim _gHeight As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("gHeight")> _
	Public Property gHeight() As String
		Get
			Return Me._gHeight
		End Get
		Set(ByVal Value As String)
			If Value <> Me._gHeight Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "gHeight", Value, Me._gHeight, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._gHeight = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' String field; the setter does not check it against other instances, so two menu items can
	''' hold the same GroupID.
	''' </summary>
	Dim _GroupID As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("GroupID")> _
	Public Property GroupID() As String
		Get
			Return Me._GroupID
		End Get
		Set(ByVal Value As String)
			If Value <> Me._GroupID Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "GroupID", Value, Me._GroupID, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._GroupID = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property


	''' <summary>
	''' Integer with no lower bound enforced here; 0 and negative values are stored as given.
	''' </summary>
	Dim _gItemSpacing As Integer
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("gItemSpacing")> _
	Public Property gItemSpacing() As Integer
		Get
			Return Me._gItemSpacing
		End Get
		Set(ByVal Value As Integer)
			If Value <> Me._gItemSpacing Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "gItemSpacing", Value, Me._gItemSpacing, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._gItemSpacing = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	Dim _gSelectedCss As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("gSelectedCss")> _
	Public Property gSelectedCss() As String
		Get
			Return Me._gSelectedCss
		End Get
		Set(ByVal Value As String)
			If Value <> Me._gSelectedCss Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "gSelectedCss", Value, Me._gSelectedCss, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._gSelectedCss = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' String, not numeric, for the same reason as gHeight; any text is accepted.
	''' </summary>
	Dim _gWidth As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("gWidth")> _
	Public Property gWidth() As String
		Get
			Return Me._gWidth
		End Get
		Set(ByVal Value As String)
			If Value <> Me._gWidth Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "gWidth", Value, Me._gWidth, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._gWidth = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' String backing field, stored exactly as given.
	''' </summary>
	Dim _iAlt As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iAlt")> _
	Public Property iAlt() As String
		Get
			Return Me._iAlt
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iAlt Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iAlt", Value, Me._iAlt, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iAlt = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Changing this flag calls Me.Validate like every other setter, whether the new value is True
	''' or False.
	''' </summary>
	Dim _iCausesValidation As Boolean
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iCausesValidation")> _
	Public Property iCausesValidation() As Boolean
		Get
			Return Me._iCausesValidation
		End Get
		Set(ByVal Value As Boolean)
			If Value <> Me._iCausesValidation Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iCausesValidation", Value, Me._iCausesValidation, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iCausesValidation = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' The script text is stored exactly as given; this setter does no escaping or checking of its
	''' content.
	''' </summary>
	Dim _iClientSideOnClick As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iClientSideOnClick")> _
	Public Property iClientSideOnClick() As String
		Get
			Return Me._iClientSideOnClick
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iClientSideOnClick Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iClientSideOnClick", Value, Me._iClientSideOnClick, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iClientSideOnClick = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' String backing field; iCssDown and iCssOver below are separate fields set independently.
	''' </summary>
	Dim _iCss As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iCss")> _
	Public Property iCss() As String
		Get
			Return Me._iCss
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iCss Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iCss", Value, Me._iCss, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iCss = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	Dim _iCssDown As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iCssDown")> _
	Public Property iCssDown() As String
		Get
			Return Me._iCssDown
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iCssDown Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iCssDown", Value, Me._iCssDown, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iCssDown = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	Dim _iCssOver As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iCssOver")> _
	Public Property iCssOver() As String
		Get
			Return Me._iCssOver
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iCssOver Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iCssOver", Value, Me._iCssOver, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iCssOver = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' String rather than Integer, so "" and Nothing are the same value here, while "0" is a
	''' different one.
	''' </summary>
	Dim _iHeight As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iHeight")> _
	Public Property iHeight() As String
		Get
			Return Me._iHeight
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iHeight Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iHeight", Value, Me._iHeight, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iHeight = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' String field; the setter does no check against other instances, so duplicate values are
	''' possible.
	''' </summary>
	Dim _iID As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iID")> _
	Public Property iID() As String
		Get
			Return Me._iID
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iID Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iID", Value, Me._iID, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iID = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Image strings are stored as given and not checked to exist or resolve.
	''' </summary>
	Dim _iImage As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iImage")> _
	Public Property iImage() As String
		Get
			Return Me._iImage
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iImage Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iImage", Value, Me._iImage, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iImage = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	Dim _iImageDown As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iImageDown")> _
	Public Property iImageDown() As String
		Get
			Return Me._iImageDown
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iImageDown Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iImageDown", Value, Me._iImageDown, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iImageDown = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Independent of iImage and iImageDown; each of the three can be set, or left as Nothing, on
	''' its own.
	''' </summary>
	Dim _iImageOver As String
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iImageOver")> _
	Public Property iImageOver() As String
		Get
			Return Me._iImageOver
		End Get
		Set(ByVal Value As String)
			If Value <> Me._iImageOver Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iImageOver", Value, Me._iImageOver, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iImageOver = Value

					Me.Validate()
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Setting this to True does not block later changes: no setter in this class reads iIsDisabled
	''' before storing its own value.
	''' </summary>
	Dim _iIsDisabled As Boolean
	<System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("iIsDisabled")> _
	Public Property iIsDisabled() As Boolean
		Get
			Return Me._iIsDisabled
		End Get
		Set(ByVal Value As Boolean)
			If Value <> Me._iIsDisabled Then
				Dim cancel As Boolean
				Me.PropertyChange(Me, "iIsDisabled", Value, Me._iIsDisabled, cancel)
				If Not cancel Then
					Me._IsDirty = True
					Me._iIsDisabled = Value

					' As in every other setter, Validate runs only when a change was made and not
					' cancelled, so reassigning the current value never triggers validation.
					Me.Validate()
				End If
			End If
		End Set
	End Property

#End Region

#End Region

End Class
End Namespace
