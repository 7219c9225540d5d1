' Holds one record of twenty-six fields and converts it between typed fields, a DataSet table
' named ModuleDef, editable or read-only PropertyBag objects, and IConvertible, which exposes only
' the record id. Property setters pass each change through the base PropertyChange call, which can
' cancel it; accepted changes set the dirty flag and rerun Validate, while constructors, Fill,
' FromDataSet and one branch of FromPropertyBag write fields directly. CreateDataset and the two
' Create...Bag builders define the shapes the To... methods fill, and the builders read metadata
' that LoadProperties registers, so the field names must match everywhere. Failures go to
' RaiseError when ThrowErrors is set, otherwise to ExceptionManager.Publish.
Imports beldaVan.Core.Support
Imports System.Xml.Serialization
Imports System.Web, System.Web.Caching
Imports System.ComponentModel, System.Data.SqlTypes
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport

	''' <summary>
	''' Marked Serializable for binary serialization and given an XML root of ModuleDef; each mapped
	''' property carries an XmlAttribute, so XmlSerializer writes the record as attributes of a
	''' single element, and the ID override is excluded with XmlIgnore so the id is written once, as
	''' IDModuleDef.
	''' </summary>
	<Serializable(), System.Xml.Serialization.XmlRoot("ModuleDef")> _
	Public Class ModuleDef
		Inherits Base
		Implements IConvertible

#Region "Standard Interfaces"

		''' <summary>
		''' Default constructor, also used by FromDataSet and FromPropertyBag to create blank
		''' instances; fields keep their declared defaults (0, empty strings, False) and Validate
		''' marks the object valid.
		''' </summary>
		Sub New()
			MyBase.new("ModuleDef")
			' Used to initialize variables
			Validate()
		End Sub

		''' <summary>
		''' Same as the default constructor, but also stores the supplied cache manager in the base
		''' Cache property before validating.
		''' </summary>
		Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
			MyBase.new("ModuleDef")
			' The cache is assigned after MyBase.new returns, so the base constructor itself runs
			' with no cache set.
			Me.Cache = aCache
			' Used to initialize variables
			Validate()
		End Sub

		''' <summary>
		''' Builds a fully populated instance; the twenty-six arguments are in the same order as the
		''' DataSet columns and as Fill's parameters. Fields are assigned directly, so no
		''' PropertyChange notification fires and the dirty flag is not touched here.
		''' </summary>
		Sub New(ByVal IDModuleDef As Integer, ByVal PortalID As Integer, ByVal FriendlyName As String, ByVal DesktopSrc As String, ByVal EditSrc As String, ByVal MobileSrc As String, ByVal Release As Integer, ByVal CreatedDate As Date, ByVal OrderBy As String, ByVal TitleField As String, ByVal PortalField As String, ByVal IDField As String, ByVal ConfigID As Integer, ByVal Description As String, ByVal MasterDefID As Integer, ByVal WhereField As String, ByVal FromField As String, ByVal defInternal As Boolean, ByVal defTabID As Integer, ByVal defElementsID As Integer, ByVal defPortalID As Integer, ByVal mdGUID As String, ByVal RequirePack As Integer, ByVal ConfigTablesID As Integer, ByVal defType As Integer, ByVal ReleaseVal As Integer)
			MyBase.new("ModuleDef")
			_IDModuleDef = IDModuleDef
			_PortalID = PortalID
			_FriendlyName = FriendlyName
			_DesktopSrc = DesktopSrc
			_EditSrc = EditSrc
			_MobileSrc = MobileSrc
			_Release = Release
			_CreatedDate = CreatedDate
			_OrderBy = OrderBy
			_TitleField = TitleField
			_PortalField = PortalField
			_IDField = IDField
			_ConfigID = ConfigID
			_Description = Description
			_MasterDefID = MasterDefID
			_WhereField = WhereField
			_FromField = FromField
			_defInternal = defInternal
			_defTabID = defTabID
			_defElementsID = defElementsID
			_defPortalID = defPortalID
			_mdGUID = mdGUID
			_RequirePack = RequirePack
			_ConfigTablesID = ConfigTablesID
			_defType = defType
			_ReleaseVal = ReleaseVal
			' Validate runs once after all fields are set rather than per field, because no setter
			' is used.
			Validate()
		End Sub

		''' <summary>
		''' Overwrites every field of an existing instance in one call, bypassing the setters:
		''' nothing can cancel the change, _IsDirty is not set, and Validate runs once at the end.
		''' FromDataSet loads array elements through this; its arguments arrive as Object from
		''' DataRowView and VB converts them implicitly at the call, so a DBNull in any column
		''' raises InvalidCastException before any field is written.
		''' </summary>
		Public Sub Fill(ByVal IDModuleDef As Integer, ByVal PortalID As Integer, ByVal FriendlyName As String, ByVal DesktopSrc As String, ByVal EditSrc As String, ByVal MobileSrc As String, ByVal Release As Integer, ByVal CreatedDate As Date, ByVal OrderBy As String, ByVal TitleField As String, ByVal PortalField As String, ByVal IDField As String, ByVal ConfigID As Integer, ByVal Description As String, ByVal MasterDefID As Integer, ByVal WhereField As String, ByVal FromField As String, ByVal defInternal As Boolean, ByVal defTabID As Integer, ByVal defElementsID As Integer, ByVal defPortalID As Integer, ByVal mdGUID As String, ByVal RequirePack As Integer, ByVal ConfigTablesID As Integer, ByVal defType As Integer, ByVal ReleaseVal As Integer)
			_IDModuleDef = IDModuleDef
			_PortalID = PortalID
			_FriendlyName = FriendlyName
			_DesktopSrc = DesktopSrc
			_EditSrc = EditSrc
			_MobileSrc = MobileSrc
			_Release = Release
			_CreatedDate = CreatedDate
			_OrderBy = OrderBy
			_TitleField = TitleField
			_PortalField = PortalField
			_IDField = IDField
			_ConfigID = ConfigID
			_Description = Description
			_MasterDefID = MasterDefID
			_WhereField = WhereField
			_FromField = FromField
			_defInternal = defInternal
			_defTabID = defTabID
			_defElementsID = defElementsID
			_defPortalID = defPortalID
			_mdGUID = mdGUID
			_RequirePack = RequirePack
			_ConfigTablesID = ConfigTablesID
			_defType = defType
			_ReleaseVal = ReleaseVal
			Validate()
		End Sub

		''' <summary>
		''' Always marks the object valid without checking any field, so the Validate call after
		''' each accepted change only sets _Valid back to True.
		''' </summary>
		Public Overloads Overrides Sub Validate()
			_Valid = True
		End Sub

		''' <summary>
		''' Returns the id as text and nothing else, e.g. an instance with IDModuleDef 42 gives
		''' "42".
		''' </summary>
		Public Overloads Overrides Function ToString() As String
			Return _IDModuleDef.ToString
		End Function

		''' <summary>
		''' Two instances are equal when they are of exactly the same runtime type and share
		''' IDModuleDef; other fields are ignored, so two fresh instances (both id 0) compare equal,
		''' and an instance of a derived type never equals a plain ModuleDef.
		''' </summary>
		Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
			If (obj Is Nothing) OrElse Not (Me.GetType() Is obj.GetType()) Then
				Return False
			Else
				Return CType(obj, ModuleDef).IDModuleDef = Me.IDModuleDef
			End If
		End Function

#End Region

#Region "Database Mapped Properties"

		''' <summary>
		''' Backing field shared by ID and IDModuleDef; it defaults to 0, which ToBoolean reports as
		''' False.
		''' </summary>
		Private _IDModuleDef As Integer = 0
		''' <summary>
		''' Overrides the base ID. The change notification uses the name IDModuleDef, so listeners
		''' see the same key whether the id is set through ID or IDModuleDef. Hidden from XML and
		''' from property grids, leaving IDModuleDef as the visible form.
		''' </summary>
		<XmlIgnore(), Browsable(False)> Overrides Property ID() As Integer
			Get
				ID = _IDModuleDef
			End Get
			Set(ByVal Value As Integer)
				' Setting the current value is a no-op: no notification, no dirty flag, no
				' Validate.
				If Value <> _IDModuleDef Then
					Dim Cancel As Boolean = False
					' PropertyChange receives the object, the property name, the new value, the
					' old value and Cancel; when Cancel is True afterwards the change is dropped
					' and the field, dirty flag and validity stay as they were.
					PropertyChange(Me, "IDModuleDef", Value, _IDModuleDef, Cancel)
					If Not Cancel Then
						' The dirty flag is set before the field is written; nothing in this class
						' clears it again.
						_IsDirty = True
						_IDModuleDef = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<XmlAttributeAttribute("IDModuleDef"), System.ComponentModel.Description("The unique id assigned to the record")> _
		Property IDModuleDef() As Integer
			Get
				Return _IDModuleDef
			End Get
			Set(ByVal Value As Integer)
				' Routes through ID so both properties share one notification, dirty and
				' validation path; this setter adds no checks of its own.
				ID = Value
			End Set
		End Property

		''' <summary>
		''' Integer fields like this one default to 0. FromPropertyBag fills it from the bag entry's
		''' RawValue.ToInt32 rather than from Value.
		''' </summary>
		Private _PortalID As Integer = 0
		<System.ComponentModel.Description(""), XmlAttributeAttribute("PortalID")> _
		Property PortalID() As Integer
			Get
				Return _PortalID
			End Get
			Set(ByVal Value As Integer)
				' Same guard, notify and commit sequence as ID: equal values are ignored, and a
				' cancelled change leaves everything untouched.
				If Value <> _PortalID Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "PortalID", Value, _PortalID, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_PortalID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' String fields start as an empty string. VB string comparison treats Nothing and an empty
		''' string as equal, so assigning Nothing to an empty FriendlyName is skipped by the
		''' &lt;&gt; check in the setter and the field stays empty.
		''' </summary>
		Private _FriendlyName As String = ""
		<XmlAttributeAttribute("FriendlyName"), System.ComponentModel.Description("")> _
		Property FriendlyName() As String
			Get
				Return _FriendlyName
			End Get
			Set(ByVal Value As String)
				If Value <> _FriendlyName Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "FriendlyName", Value, _FriendlyName, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_FriendlyName = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Held as plain text; nothing in this class checks what it refers to. In CreatePropertyBag
		''' it is a PropertyTextSpec and in CreatePreviewBag a PropertyRoleSpec, like the other
		''' string fields, and EditSrc and MobileSrc below take the same forms.
		''' </summary>
		Private _DesktopSrc As String = ""
		<System.ComponentModel.Description(""), XmlAttributeAttribute("DesktopSrc")> _
		Property DesktopSrc() As String
			Get
				Return _DesktopSrc
			End Get
			Set(ByVal Value As String)
				If Value <> _DesktopSrc Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "DesktopSrc", Value, _DesktopSrc, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_DesktopSrc = Value
						Validate()
					End If
				End If
			End Set
		End Property

		Private _EditSrc As String = ""
		<System.ComponentModel.Description(""), XmlAttributeAttribute("EditSrc")> _
		Property EditSrc() As String
			Get
				Return _EditSrc
			End Get
			Set(ByVal Value As String)
				If Value <> _EditSrc Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "EditSrc", Value, _EditSrc, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_EditSrc = Value
						Validate()
					End If
				End If
			End Set
		End Property

		Private _MobileSrc As String = ""
		<System.ComponentModel.Description(""), XmlAttributeAttribute("MobileSrc")> _
		Property MobileSrc() As String
			Get
				Return _MobileSrc
			End Get
			Set(ByVal Value As String)
				If Value <> _MobileSrc Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "MobileSrc", Value, _MobileSrc, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_MobileSrc = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Release and ReleaseVal are separate integer columns with the same handling;
		''' FromPropertyBag reads both from the bag's Value, so VB's implicit conversion of that
		''' value decides the stored integer.
		''' </summary>
		Private _Release As Integer = 0
		<System.ComponentModel.Description(""), XmlAttributeAttribute("Release")> _
		Property Release() As Integer
			Get
				Return _Release
			End Get
			Set(ByVal Value As Integer)
				If Value <> _Release Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "Release", Value, _Release, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_Release = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Declared as Date and exposed as DateTime, which are the same type in VB. The literal
		''' default is what a new instance, ToDataSet on a blank object, or a bag built from one
		''' shows until a real value is loaded.
		''' </summary>
		Private _CreatedDate As Date = #1/1/1970#
		<XmlAttributeAttribute("CreatedDate"), System.ComponentModel.Description("")> _
		Property CreatedDate() As DateTime
			Get
				Return _CreatedDate
			End Get
			Set(ByVal Value As DateTime)
				' DateTime equality compares ticks only, so a value that differs from the current
				' one only in Kind counts as equal and the setter ignores it.
				If Value <> _CreatedDate Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "CreatedDate", Value, _CreatedDate, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_CreatedDate = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Held as opaque text; nothing in this class parses it or combines it with the other text
		''' fields.
		''' </summary>
		Private _OrderBy As String = ""
		<XmlAttributeAttribute("OrderBy"), System.ComponentModel.Description("")> _
		Property OrderBy() As String
			Get
				Return _OrderBy
			End Get
			Set(ByVal Value As String)
				If Value <> _OrderBy Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "OrderBy", Value, _OrderBy, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_OrderBy = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Opaque text like OrderBy; in the edit bag it shares the PropertyTextSpec form with
		''' OrderBy, PortalField and IDField, each given 50 as the numeric argument.
		''' </summary>
		Private _TitleField As String = ""
		<XmlAttributeAttribute("TitleField"), System.ComponentModel.Description("")> _
		Property TitleField() As String
			Get
				Return _TitleField
			End Get
			Set(ByVal Value As String)
				If Value <> _TitleField Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "TitleField", Value, _TitleField, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_TitleField = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Text field kept separate from the integer PortalID and defPortalID; the three are copied
		''' independently and never checked against each other.
		''' </summary>
		Private _PortalField As String = ""
		<XmlAttributeAttribute("PortalField"), System.ComponentModel.Description("")> _
		Property PortalField() As String
			Get
				Return _PortalField
			End Get
			Set(ByVal Value As String)
				If Value <> _PortalField Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "PortalField", Value, _PortalField, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_PortalField = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Text field, distinct from the integer IDModuleDef that serves as the record key.
		''' </summary>
		Private _IDField As String = ""
		<System.ComponentModel.Description(""), XmlAttributeAttribute("IDField")> _
		Property IDField() As String
			Get
				Return _IDField
			End Get
			Set(ByVal Value As String)
				If Value <> _IDField Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "IDField", Value, _IDField, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_IDField = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Read through RawValue.ToInt32 in FromPropertyBag, as are PortalID, MasterDefID,
		''' defTabID, defElementsID, defPortalID and ConfigTablesID; the remaining integers
		''' (IDModuleDef, Release, RequirePack, defType, ReleaseVal) use Value.
		''' </summary>
		Private _ConfigID As Integer = 0
		<System.ComponentModel.Description(""), XmlAttributeAttribute("ConfigID")> _
		Property ConfigID() As Integer
			Get
				Return _ConfigID
			End Get
			Set(ByVal Value As Integer)
				If Value <> _ConfigID Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "ConfigID", Value, _ConfigID, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_ConfigID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Held as text; in the edit bag it is a PropertyTextSpec whose numeric argument, 2000, is
		''' the largest given to any string field.
		''' </summary>
		Private _Description As String = ""
		<System.ComponentModel.Description(""), XmlAttributeAttribute("Description")> _
		Property Description() As String
			Get
				Return _Description
			End Get
			Set(ByVal Value As String)
				If Value <> _Description Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "Description", Value, _Description, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_Description = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Plain integer; nothing here checks that it matches the id of another record.
		''' </summary>
		Private _MasterDefID As Integer = 0
		<System.ComponentModel.Description(""), XmlAttributeAttribute("MasterDefID")> _
		Property MasterDefID() As Integer
			Get
				Return _MasterDefID
			End Get
			Set(ByVal Value As Integer)
				If Value <> _MasterDefID Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "MasterDefID", Value, _MasterDefID, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_MasterDefID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Opaque text stored and copied unchanged; its edit spec takes 200 as the numeric
		''' argument.
		''' </summary>
		Private _WhereField As String = ""
		<XmlAttributeAttribute("WhereField"), System.ComponentModel.Description("")> _
		Property WhereField() As String
			Get
				Return _WhereField
			End Get
			Set(ByVal Value As String)
				If Value <> _WhereField Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "WhereField", Value, _WhereField, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_WhereField = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Opaque text stored and copied unchanged; its edit spec takes 400 as the numeric
		''' argument.
		''' </summary>
		Private _FromField As String = ""
		<System.ComponentModel.Description(""), XmlAttributeAttribute("FromField")> _
		Property FromField() As String
			Get
				Return _FromField
			End Get
			Set(ByVal Value As String)
				If Value <> _FromField Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "FromField", Value, _FromField, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_FromField = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' The only Boolean field; it has no initializer, so it starts False. ToDataSet writes it
		''' to a System.Boolean column, and FromDataSet assigns the column value back by implicit
		''' conversion.
		''' </summary>
		Private _defInternal As Boolean
		<XmlAttributeAttribute("defInternal"), System.ComponentModel.Description("")> _
		Property defInternal() As Boolean
			Get
				Return _defInternal
			End Get
			Set(ByVal Value As Boolean)
				If Value <> _defInternal Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "defInternal", Value, _defInternal, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_defInternal = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Integer defaulting to 0, read from RawValue.ToInt32 when copied from a bag.
		''' </summary>
		Private _defTabID As Integer = 0
		<XmlAttributeAttribute("defTabID"), System.ComponentModel.Description("")> _
		Property defTabID() As Integer
			Get
				Return _defTabID
			End Get
			Set(ByVal Value As Integer)
				If Value <> _defTabID Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "defTabID", Value, _defTabID, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_defTabID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Integer defaulting to 0, read from RawValue.ToInt32 when copied from a bag.
		''' </summary>
		Private _defElementsID As Integer = 0
		<System.ComponentModel.Description(""), XmlAttributeAttribute("defElementsID")> _
		Property defElementsID() As Integer
			Get
				Return _defElementsID
			End Get
			Set(ByVal Value As Integer)
				If Value <> _defElementsID Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "defElementsID", Value, _defElementsID, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_defElementsID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Integer defaulting to 0, held apart from PortalID; both are copied independently.
		''' </summary>
		Private _defPortalID As Integer = 0
		<XmlAttributeAttribute("defPortalID"), System.ComponentModel.Description("")> _
		Property defPortalID() As Integer
			Get
				Return _defPortalID
			End Get
			Set(ByVal Value As Integer)
				If Value <> _defPortalID Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "defPortalID", Value, _defPortalID, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_defPortalID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Kept as a string, not a Guid; nothing here creates or checks its format, so any text,
		''' including an empty string, is accepted.
		''' </summary>
		Private _mdGUID As String = ""
		<XmlAttributeAttribute("mdGUID"), System.ComponentModel.Description("")> _
		Property mdGUID() As String
			Get
				Return _mdGUID
			End Get
			Set(ByVal Value As String)
				If Value <> _mdGUID Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "mdGUID", Value, _mdGUID, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_mdGUID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Integer read from the bag's Value in FromPropertyBag, unlike ConfigTablesID below which
		''' uses RawValue.ToInt32.
		''' </summary>
		Private _RequirePack As Integer = 0
		<System.ComponentModel.Description(""), XmlAttributeAttribute("RequirePack")> _
		Property RequirePack() As Integer
			Get
				Return _RequirePack
			End Get
			Set(ByVal Value As Integer)
				If Value <> _RequirePack Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "RequirePack", Value, _RequirePack, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_RequirePack = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Integer defaulting to 0, read from RawValue.ToInt32 when copied from a bag.
		''' </summary>
		Private _ConfigTablesID As Integer = 0
		<XmlAttributeAttribute("ConfigTablesID"), System.ComponentModel.Description("")> _
		Property ConfigTablesID() As Integer
			Get
				Return _ConfigTablesID
			End Get
			Set(ByVal Value As Integer)
				If Value <> _ConfigTablesID Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "ConfigTablesID", Value, _ConfigTablesID, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_ConfigTablesID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Integer defaulting to 0, read from the bag's Value when copied from a bag.
		''' </summary>
		Private _defType As Integer = 0
		<System.ComponentModel.Description(""), XmlAttributeAttribute("defType")> _
		Property defType() As Integer
			Get
				Return _defType
			End Get
			Set(ByVal Value As Integer)
				If Value <> _defType Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "defType", Value, _defType, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_defType = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Integer defaulting to 0, independent of Release despite the similar name.
		''' </summary>
		Private _ReleaseVal As Integer = 0
		<System.ComponentModel.Description(""), XmlAttributeAttribute("ReleaseVal")> _
		Property ReleaseVal() As Integer
			Get
				Return _ReleaseVal
			End Get
			Set(ByVal Value As Integer)
				If Value <> _ReleaseVal Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "ReleaseVal", Value, _ReleaseVal, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_ReleaseVal = Value
						Validate()
					End If
				End If
			End Set
		End Property

#End Region

#Region "Conversions"

		''' <summary>
		''' Builds a new DataSet through CreateDataset and adds rows to its ModuleDef table: with no
		''' array, one row from this instance's fields; with an array, one row per element, ignoring
		''' this instance's own fields. An empty array yields the table with no rows. Because
		''' IDModuleDef is the primary key, two elements sharing an id, e.g. 5 and 5, make the
		''' second Rows.Add throw; once the error is handled the method returns Nothing rather than
		''' a partial set.
		''' </summary>
		Public Function ToDataSet(Optional ByRef objModuleDef() As ModuleDef = Nothing) As DataSet
			Dim dsModuleDef As DataSet = Nothing, dvrModuleDefRow As DataRow, objM As ModuleDef

			Try
				' CreateDataset fills dsModuleDef through its ByRef parameter; when it reports
				' failure no rows are added and execution falls through to the Nothing result at
				' the end.
				If CreateDataset(dsModuleDef) Then
					If objModuleDef Is Nothing Then
						' The table is fetched by name, so it must match the name CreateDataset
						' gives it.
						dvrModuleDefRow = dsModuleDef.Tables("ModuleDef").NewRow()
						dvrModuleDefRow("IDModuleDef") = _IDModuleDef
						dvrModuleDefRow("PortalID") = _PortalID
						dvrModuleDefRow("FriendlyName") = _FriendlyName
						dvrModuleDefRow("DesktopSrc") = _DesktopSrc
						dvrModuleDefRow("EditSrc") = _EditSrc
						dvrModuleDefRow("MobileSrc") = _MobileSrc
						dvrModuleDefRow("Release") = _Release
						dvrModuleDefRow("CreatedDate") = _CreatedDate
						dvrModuleDefRow("OrderBy") = _OrderBy
						dvrModuleDefRow("TitleField") = _TitleField
						dvrModuleDefRow("PortalField") = _PortalField
						dvrModuleDefRow("IDField") = _IDField
						dvrModuleDefRow("ConfigID") = _ConfigID
						dvrModuleDefRow("Description") = _Description
						dvrModuleDefRow("MasterDefID") = _MasterDefID
						dvrModuleDefRow("WhereField") = _WhereField
						dvrModuleDefRow("FromField") = _FromField
						dvrModuleDefRow("defInternal") = _defInternal
						dvrModuleDefRow("defTabID") = _defTabID
						dvrModuleDefRow("defElementsID") = _defElementsID
						dvrModuleDefRow("defPortalID") = _defPortalID
						dvrModuleDefRow("mdGUID") = _mdGUID
						dvrModuleDefRow("RequirePack") = _RequirePack
						dvrModuleDefRow("ConfigTablesID") = _ConfigTablesID
						dvrModuleDefRow("defType") = _defType
						dvrModuleDefRow("ReleaseVal") = _ReleaseVal
						' Rows.Add is where the primary-key and column-type rules are enforced.
						dsModuleDef.Tables("ModuleDef").Rows.Add(dvrModuleDefRow)
					Else
						' A Nothing element makes the property reads throw, which ends the loop
						' and discards the rows already added.
						For Each objM In objModuleDef
							dvrModuleDefRow = dsModuleDef.Tables("ModuleDef").NewRow()
							' objM.ID returns the same backing value as IDModuleDef.
							dvrModuleDefRow("IDModuleDef") = objM.ID
							dvrModuleDefRow("PortalID") = objM.PortalID
							dvrModuleDefRow("FriendlyName") = objM.FriendlyName
							dvrModuleDefRow("DesktopSrc") = objM.DesktopSrc
							dvrModuleDefRow("EditSrc") = objM.EditSrc
							dvrModuleDefRow("MobileSrc") = objM.MobileSrc
							dvrModuleDefRow("Release") = objM.Release
							dvrModuleDefRow("CreatedDate") = objM.CreatedDate
							dvrModuleDefRow("OrderBy") = objM.OrderBy
							dvrModuleDefRow("TitleField") = objM.TitleField
							dvrModuleDefRow("PortalField") = objM.PortalField
							dvrModuleDefRow("IDField") = objM.IDField
							dvrModuleDefRow("ConfigID") = objM.ConfigID
							dvrModuleDefRow("Description") = objM.Description
							dvrModuleDefRow("MasterDefID") = objM.MasterDefID
							dvrModuleDefRow("WhereField") = objM.WhereField
							dvrModuleDefRow("FromField") = objM.FromField
							dvrModuleDefRow("defInternal") = objM.defInternal
							dvrModuleDefRow("defTabID") = objM.defTabID
							dvrModuleDefRow("defElementsID") = objM.defElementsID
							dvrModuleDefRow("defPortalID") = objM.defPortalID
							dvrModuleDefRow("mdGUID") = objM.mdGUID
							dvrModuleDefRow("RequirePack") = objM.RequirePack
							dvrModuleDefRow("ConfigTablesID") = objM.ConfigTablesID
							dvrModuleDefRow("defType") = objM.defType
							dvrModuleDefRow("ReleaseVal") = objM.ReleaseVal
							dsModuleDef.Tables("ModuleDef").Rows.Add(dvrModuleDefRow)
						Next
					End If

					' Returned only after every row was added without error.
					Return dsModuleDef
				End If
			Catch ex As Exception
				' Error handling shared by every conversion method: with ThrowErrors set the
				' exception is handed to RaiseError, otherwise it is published and not rethrown.
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
			End Try

			' Reached only when CreateDataset reported failure or an exception was handled.
			ToDataSet = Nothing
		End Function

		''' <summary>
		''' Reads the table at TableIndex (first table by default) through a DataView. Without an
		''' array argument it loads the first row into this instance's fields directly, ignoring
		''' later rows and skipping notifications, dirty flag and Validate; with an array argument
		''' it resizes the caller's array to the row count and fills a new instance per row through
		''' Fill. Returns True on success, False for a Nothing DataSet, an empty table or any
		''' exception.
		''' </summary>
		Public Function FromDataSet(ByRef dsModuleDef As DataSet, Optional ByRef objModuleDef() As ModuleDef = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
			If dsModuleDef Is Nothing Then
				Return False
			End If

			' The result is preset to True so the normal paths need to return explicitly only on
			' failure.
			FromDataSet = True
			' create data view for tasks
			Try
				Dim foundrows As DataView, i As Integer

				' A TableIndex past the last table throws here, and the catch below turns that
				' into False.
				foundrows = New DataView(dsModuleDef.Tables(TableIndex))

				If (foundrows.Count > 0) Then
					i = 0
					If objModuleDef Is Nothing Then
						With foundrows.Item(0)
							' Each assignment converts the Object column value implicitly; a
							' DBNull in any column throws partway through, leaving earlier fields
							' already overwritten while the rest keep their old values.
							_IDModuleDef = .Item("IDModuleDef")
							_PortalID = .Item("PortalID")
							_FriendlyName = .Item("FriendlyName")
							_DesktopSrc = .Item("DesktopSrc")
							_EditSrc = .Item("EditSrc")
							_MobileSrc = .Item("MobileSrc")
							_Release = .Item("Release")
							_CreatedDate = .Item("CreatedDate")
							_OrderBy = .Item("OrderBy")
							_TitleField = .Item("TitleField")
							_PortalField = .Item("PortalField")
							_IDField = .Item("IDField")
							_ConfigID = .Item("ConfigID")
							_Description = .Item("Description")
							_MasterDefID = .Item("MasterDefID")
							_WhereField = .Item("WhereField")
							_FromField = .Item("FromField")
							_defInternal = .Item("defInternal")
							_defTabID = .Item("defTabID")
							_defElementsID = .Item("defElementsID")
							_defPortalID = .Item("defPortalID")
							_mdGUID = .Item("mdGUID")
							_RequirePack = .Item("RequirePack")
							_ConfigTablesID = .Item("ConfigTablesID")
							_defType = .Item("defType")
							_ReleaseVal = .Item("ReleaseVal")
						End With
					Else
						' ReDim without Preserve replaces whatever the caller passed, e.g. a
						' three-row table gives a fresh array with indexes 0 to 2, whatever the
						' original length.
						ReDim objModuleDef(foundrows.Count - 1)

						Dim dvrModuleDefRow As DataRowView
						For Each dvrModuleDefRow In foundrows
							' Each element is built with the default constructor, so it has no
							' cache manager attached.
							objModuleDef(i) = New ModuleDef
							objModuleDef(i).Fill( _
								dvrModuleDefRow.Item("IDModuleDef"), _
								dvrModuleDefRow.Item("PortalID"), _
								dvrModuleDefRow.Item("FriendlyName"), _
								dvrModuleDefRow.Item("DesktopSrc"), _
								dvrModuleDefRow.Item("EditSrc"), _
								dvrModuleDefRow.Item("MobileSrc"), _
								dvrModuleDefRow.Item("Release"), _
								dvrModuleDefRow.Item("CreatedDate"), _
								dvrModuleDefRow.Item("OrderBy"), _
								dvrModuleDefRow.Item("TitleField"), _
								dvrModuleDefRow.Item("PortalField"), _
								dvrModuleDefRow.Item("IDField"), _
								dvrModuleDefRow.Item("ConfigID"), _
								dvrModuleDefRow.Item("Description"), _
								dvrModuleDefRow.Item("MasterDefID"), _
								dvrModuleDefRow.Item("WhereField"), _
								dvrModuleDefRow.Item("FromField"), _
								dvrModuleDefRow.Item("defInternal"), _
								dvrModuleDefRow.Item("defTabID"), _
								dvrModuleDefRow.Item("defElementsID"), _
								dvrModuleDefRow.Item("defPortalID"), _
								dvrModuleDefRow.Item("mdGUID"), _
								dvrModuleDefRow.Item("RequirePack"), _
								dvrModuleDefRow.Item("ConfigTablesID"), _
								dvrModuleDefRow.Item("defType"), _
								dvrModuleDefRow.Item("ReleaseVal"))
							' i tracks the array slot because For Each over the view gives no
							' index of its own.
							i = i + 1
						Next
					End If
				Else

					' In array mode this clears the caller's array reference; in single mode it
					' only sets the unused optional argument, and this instance keeps its previous
					' field values.
					objModuleDef = Nothing
					Return False

				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				' False overrides the True preset, but in array mode the caller's array may
				' already be resized and partly filled, with unfilled slots left as Nothing.
				Return False
			End Try
		End Function

		''' <summary>
		''' Replaces dsModuleDef with a new DataSet holding one table named ModuleDef whose
		''' twenty-six columns mirror the fields in name and type, with IDModuleDef as the
		''' single-column primary key. Column names must stay identical to those used by ToDataSet,
		''' FromDataSet and the bag loaders. Returns True unless construction throws.
		''' </summary>
		Public Function CreateDataset(ByRef dsModuleDef As DataSet) As Boolean
			Dim dbcColumn As DataColumn, tblMain As DataTable, dbcColumns(0) As DataColumn
			CreateDataset = True
			Try
				' Assigned first, so after a failure the caller's variable may hold a partly built
				' DataSet.
				dsModuleDef = New DataSet

				tblMain = dsModuleDef.Tables.Add("ModuleDef")
				' The IDModuleDef column is kept in dbcColumn so it can become the primary key
				' once all columns exist.
				dbcColumn = tblMain.Columns.Add("IDModuleDef", Type.GetType("System.Int32"))
				tblMain.Columns.Add("PortalID", Type.GetType("System.Int32"))
				tblMain.Columns.Add("FriendlyName", Type.GetType("System.String"))
				tblMain.Columns.Add("DesktopSrc", Type.GetType("System.String"))
				tblMain.Columns.Add("EditSrc", Type.GetType("System.String"))
				tblMain.Columns.Add("MobileSrc", Type.GetType("System.String"))
				tblMain.Columns.Add("Release", Type.GetType("System.Int32"))
				tblMain.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
				tblMain.Columns.Add("OrderBy", Type.GetType("System.String"))
				tblMain.Columns.Add("TitleField", Type.GetType("System.String"))
				tblMain.Columns.Add("PortalField", Type.GetType("System.String"))
				tblMain.Columns.Add("IDField", Type.GetType("System.String"))
				tblMain.Columns.Add("ConfigID", Type.GetType("System.Int32"))
				tblMain.Columns.Add("Description", Type.GetType("System.String"))
				tblMain.Columns.Add("MasterDefID", Type.GetType("System.Int32"))
				tblMain.Columns.Add("WhereField", Type.GetType("System.String"))
				tblMain.Columns.Add("FromField", Type.GetType("System.String"))
				tblMain.Columns.Add("defInternal", Type.GetType("System.Boolean"))
				tblMain.Columns.Add("defTabID", Type.GetType("System.Int32"))
				tblMain.Columns.Add("defElementsID", Type.GetType("System.Int32"))
				tblMain.Columns.Add("defPortalID", Type.GetType("System.Int32"))
				tblMain.Columns.Add("mdGUID", Type.GetType("System.String"))
				tblMain.Columns.Add("RequirePack", Type.GetType("System.Int32"))
				tblMain.Columns.Add("ConfigTablesID", Type.GetType("System.Int32"))
				tblMain.Columns.Add("defType", Type.GetType("System.Int32"))
				tblMain.Columns.Add("ReleaseVal", Type.GetType("System.Int32"))
				' PrimaryKey takes an array, so the single key column is wrapped in the
				' one-element dbcColumns array; this also makes the column unique and non-null,
				' rules that ToDataSet's Rows.Add enforces.
				dbcColumns(0) = dbcColumn
				tblMain.PrimaryKey = dbcColumns
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return False
			End Try
		End Function

		''' <summary>
		''' Builds an editable bag through CreatePropertyBag and seeds each entry with
		''' InitializeValues, from objModuleDef when given and from this instance's own fields
		''' otherwise. CreatePropertyBag stores the bag in the function-name variable through its
		''' ByRef parameter, so a successful build falls off the end returning that bag; a failed
		''' build or an exception returns Nothing.
		''' </summary>
		Public Function ToPropertyBag(Optional ByRef objModuleDef As ModuleDef = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Try
				' CreatePropertyBag returns the same bag it stores in its ByRef argument, or
				' Nothing after an error, so this test doubles as the failure check.
				If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
					Return Nothing
				End If

				If objModuleDef Is Nothing Then
					ToPropertyBag.Properties("IDModuleDef").InitializeValues(_IDModuleDef)
					ToPropertyBag.Properties("PortalID").InitializeValues(_PortalID)
					ToPropertyBag.Properties("FriendlyName").InitializeValues(_FriendlyName)
					ToPropertyBag.Properties("DesktopSrc").InitializeValues(_DesktopSrc)
					ToPropertyBag.Properties("EditSrc").InitializeValues(_EditSrc)
					ToPropertyBag.Properties("MobileSrc").InitializeValues(_MobileSrc)
					ToPropertyBag.Properties("Release").InitializeValues(_Release)
					ToPropertyBag.Properties("CreatedDate").InitializeValues(_CreatedDate)
					ToPropertyBag.Properties("OrderBy").InitializeValues(_OrderBy)
					ToPropertyBag.Properties("TitleField").InitializeValues(_TitleField)
					ToPropertyBag.Properties("PortalField").InitializeValues(_PortalField)
					ToPropertyBag.Properties("IDField").InitializeValues(_IDField)
					ToPropertyBag.Properties("ConfigID").InitializeValues(_ConfigID)
					ToPropertyBag.Properties("Description").InitializeValues(_Description)
					ToPropertyBag.Properties("MasterDefID").InitializeValues(_MasterDefID)
					ToPropertyBag.Properties("WhereField").InitializeValues(_WhereField)
					ToPropertyBag.Properties("FromField").InitializeValues(_FromField)
					ToPropertyBag.Properties("defInternal").InitializeValues(_defInternal)
					ToPropertyBag.Properties("defTabID").InitializeValues(_defTabID)
					ToPropertyBag.Properties("defElementsID").InitializeValues(_defElementsID)
					ToPropertyBag.Properties("defPortalID").InitializeValues(_defPortalID)
					ToPropertyBag.Properties("mdGUID").InitializeValues(_mdGUID)
					ToPropertyBag.Properties("RequirePack").InitializeValues(_RequirePack)
					ToPropertyBag.Properties("ConfigTablesID").InitializeValues(_ConfigTablesID)
					ToPropertyBag.Properties("defType").InitializeValues(_defType)
					ToPropertyBag.Properties("ReleaseVal").InitializeValues(_ReleaseVal)
				Else
					ToPropertyBag.Properties("IDModuleDef").InitializeValues(objModuleDef.IDModuleDef)
					ToPropertyBag.Properties("PortalID").InitializeValues(objModuleDef.PortalID)
					ToPropertyBag.Properties("FriendlyName").InitializeValues(objModuleDef.FriendlyName)
					ToPropertyBag.Properties("DesktopSrc").InitializeValues(objModuleDef.DesktopSrc)
					ToPropertyBag.Properties("EditSrc").InitializeValues(objModuleDef.EditSrc)
					ToPropertyBag.Properties("MobileSrc").InitializeValues(objModuleDef.MobileSrc)
					ToPropertyBag.Properties("Release").InitializeValues(objModuleDef.Release)
					ToPropertyBag.Properties("CreatedDate").InitializeValues(objModuleDef.CreatedDate)
					ToPropertyBag.Properties("OrderBy").InitializeValues(objModuleDef.OrderBy)
					ToPropertyBag.Properties("TitleField").InitializeValues(objModuleDef.TitleField)
					ToPropertyBag.Properties("PortalField").InitializeValues(objModuleDef.PortalField)
					ToPropertyBag.Properties("IDField").InitializeValues(objModuleDef.IDField)
					ToPropertyBag.Properties("ConfigID").InitializeValues(objModuleDef.ConfigID)
					ToPropertyBag.Properties("Description").InitializeValues(objModuleDef.Description)
					ToPropertyBag.Properties("MasterDefID").InitializeValues(objModuleDef.MasterDefID)
					ToPropertyBag.Properties("WhereField").InitializeValues(objModuleDef.WhereField)
					ToPropertyBag.Properties("FromField").InitializeValues(objModuleDef.FromField)
					ToPropertyBag.Properties("defInternal").InitializeValues(objModuleDef.defInternal)
					ToPropertyBag.Properties("defTabID").InitializeValues(objModuleDef.defTabID)
					ToPropertyBag.Properties("defElementsID").InitializeValues(objModuleDef.defElementsID)
					ToPropertyBag.Properties("defPortalID").InitializeValues(objModuleDef.defPortalID)
					ToPropertyBag.Properties("mdGUID").InitializeValues(objModuleDef.mdGUID)
					ToPropertyBag.Properties("RequirePack").InitializeValues(objModuleDef.RequirePack)
					ToPropertyBag.Properties("ConfigTablesID").InitializeValues(objModuleDef.ConfigTablesID)
					ToPropertyBag.Properties("defType").InitializeValues(objModuleDef.defType)
					ToPropertyBag.Properties("ReleaseVal").InitializeValues(objModuleDef.ReleaseVal)
				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return Nothing
			End Try
		End Function

		''' <summary>
		''' Builds an editable bag seeded from the row at RowIndex of the table at TableIndex. A
		''' Nothing DataSet gives an unseeded bag with default property IDModuleDef and no display
		''' property, ignoring the DefaultProperty and DisplayProperty arguments. A RowIndex at or
		''' past the row count, e.g. 2 for a two-row table, also returns an unseeded bag rather than
		''' Nothing.
		''' </summary>
		Public Function ToPropertyBag(ByRef dsModuleDef As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			If dsModuleDef Is Nothing Then
				Return CreatePropertyBag(ToPropertyBag, Nothing, Nothing)
			End If

			Try
				Dim foundrows As DataView

				If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
					Return Nothing
				End If

				foundrows = New DataView(dsModuleDef.Tables(TableIndex))

				' A negative RowIndex passes this test (any count exceeds -1) and then fails in
				' Item, which the catch turns into a Nothing result.
				If (foundrows.Count > RowIndex) Then
					With foundrows.Item(RowIndex)
						ToPropertyBag.Properties("IDModuleDef").InitializeValues(.Item("IDModuleDef"))
						ToPropertyBag.Properties("PortalID").InitializeValues(.Item("PortalID"))
						ToPropertyBag.Properties("FriendlyName").InitializeValues(.Item("FriendlyName"))
						ToPropertyBag.Properties("DesktopSrc").InitializeValues(.Item("DesktopSrc"))
						ToPropertyBag.Properties("EditSrc").InitializeValues(.Item("EditSrc"))
						ToPropertyBag.Properties("MobileSrc").InitializeValues(.Item("MobileSrc"))
						ToPropertyBag.Properties("Release").InitializeValues(.Item("Release"))
						ToPropertyBag.Properties("CreatedDate").InitializeValues(.Item("CreatedDate"))
						ToPropertyBag.Properties("OrderBy").InitializeValues(.Item("OrderBy"))
						ToPropertyBag.Properties("TitleField").InitializeValues(.Item("TitleField"))
						ToPropertyBag.Properties("PortalField").InitializeValues(.Item("PortalField"))
						ToPropertyBag.Properties("IDField").InitializeValues(.Item("IDField"))
						ToPropertyBag.Properties("ConfigID").InitializeValues(.Item("ConfigID"))
						ToPropertyBag.Properties("Description").InitializeValues(.Item("Description"))
						ToPropertyBag.Properties("MasterDefID").InitializeValues(.Item("MasterDefID"))
						ToPropertyBag.Properties("WhereField").InitializeValues(.Item("WhereField"))
						ToPropertyBag.Properties("FromField").InitializeValues(.Item("FromField"))
						ToPropertyBag.Properties("defInternal").InitializeValues(.Item("defInternal"))
						ToPropertyBag.Properties("defTabID").InitializeValues(.Item("defTabID"))
						ToPropertyBag.Properties("defElementsID").InitializeValues(.Item("defElementsID"))
						ToPropertyBag.Properties("defPortalID").InitializeValues(.Item("defPortalID"))
						ToPropertyBag.Properties("mdGUID").InitializeValues(.Item("mdGUID"))
						ToPropertyBag.Properties("RequirePack").InitializeValues(.Item("RequirePack"))
						ToPropertyBag.Properties("ConfigTablesID").InitializeValues(.Item("ConfigTablesID"))
						ToPropertyBag.Properties("defType").InitializeValues(.Item("defType"))
						ToPropertyBag.Properties("ReleaseVal").InitializeValues(.Item("ReleaseVal"))
					End With
				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return Nothing
			End Try
		End Function

		''' <summary>
		''' Same row selection and fallbacks as the DataSet overload of ToPropertyBag, but the bag
		''' comes from CreatePreviewBag with IsReadOnly True, so string entries are PropertyRoleSpec
		''' rather than PropertyTextSpec and the whole bag is marked read-only.
		''' </summary>
		Public Function ToPreviewBag(ByRef dsModuleDef As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			If dsModuleDef Is Nothing Then
				Return CreatePreviewBag(ToPreviewBag, True, Nothing, Nothing)
			End If

			Try
				Dim foundrows As DataView

				If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
					Return Nothing
				End If

				foundrows = New DataView(dsModuleDef.Tables(TableIndex))

				' As in ToPropertyBag, an out-of-range RowIndex leaves the preview bag with its
				' specs but no initialized values.
				If (foundrows.Count > RowIndex) Then
					With foundrows.Item(RowIndex)
						ToPreviewBag.Properties("IDModuleDef").InitializeValues(.Item("IDModuleDef"))
						ToPreviewBag.Properties("PortalID").InitializeValues(.Item("PortalID"))
						ToPreviewBag.Properties("FriendlyName").InitializeValues(.Item("FriendlyName"))
						ToPreviewBag.Properties("DesktopSrc").InitializeValues(.Item("DesktopSrc"))
						ToPreviewBag.Properties("EditSrc").InitializeValues(.Item("EditSrc"))
						ToPreviewBag.Properties("MobileSrc").InitializeValues(.Item("MobileSrc"))
						ToPreviewBag.Properties("Release").InitializeValues(.Item("Release"))
						ToPreviewBag.Properties("CreatedDate").InitializeValues(.Item("CreatedDate"))
						ToPreviewBag.Properties("OrderBy").InitializeValues(.Item("OrderBy"))
						ToPreviewBag.Properties("TitleField").InitializeValues(.Item("TitleField"))
						ToPreviewBag.Properties("PortalField").InitializeValues(.Item("PortalField"))
						ToPreviewBag.Properties("IDField").InitializeValues(.Item("IDField"))
						ToPreviewBag.Properties("ConfigID").InitializeValues(.Item("ConfigID"))
						ToPreviewBag.Properties("Description").InitializeValues(.Item("Description"))
						ToPreviewBag.Properties("MasterDefID").InitializeValues(.Item("MasterDefID"))
						ToPreviewBag.Properties("WhereField").InitializeValues(.Item("WhereField"))
						ToPreviewBag.Properties("FromField").InitializeValues(.Item("FromField"))
						ToPreviewBag.Properties("defInternal").InitializeValues(.Item("defInternal"))
						ToPreviewBag.Properties("defTabID").InitializeValues(.Item("defTabID"))
						ToPreviewBag.Properties("defElementsID").InitializeValues(.Item("defElementsID"))
						ToPreviewBag.Properties("defPortalID").InitializeValues(.Item("defPortalID"))
						ToPreviewBag.Properties("mdGUID").InitializeValues(.Item("mdGUID"))
						ToPreviewBag.Properties("RequirePack").InitializeValues(.Item("RequirePack"))
						ToPreviewBag.Properties("ConfigTablesID").InitializeValues(.Item("ConfigTablesID"))
						ToPreviewBag.Properties("defType").InitializeValues(.Item("defType"))
						ToPreviewBag.Properties("ReleaseVal").InitializeValues(.Item("ReleaseVal"))
					End With
				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return Nothing
			End Try
		End Function

		''' <summary>
		''' Produces one read-only preview bag per row of the chosen table in a Hashtable where each
		''' bag is a key and its value is the row's IDModuleDef, or the value aHash holds for that
		''' id. A Nothing DataSet gives an empty Hashtable; an exception gives a new empty Hashtable
		''' after reporting, discarding the bags already added.
		''' </summary>
		Public Function ToPreviewBags(ByRef dsModuleDef As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
			' Created first so the early exit for a Nothing DataSet still returns an empty
			' Hashtable, never Nothing.
			ToPreviewBags = New Hashtable
			If dsModuleDef Is Nothing Then
				Exit Function
			End If

			Try
				Dim foundrows As DataView, dvrRowv As DataRowView, aBag As PropertyBag
				foundrows = New DataView(dsModuleDef.Tables(TableIndex))
				For Each dvrRowv In foundrows
					' A failed bag build returns Nothing outright, unlike the exception path below
					' which returns an empty Hashtable, so callers meet both failure forms.
					If CreatePreviewBag(aBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
						Return Nothing
					End If
					aBag.Properties("IDModuleDef").InitializeValues(dvrRowv.Item("IDModuleDef"))
					aBag.Properties("PortalID").InitializeValues(dvrRowv.Item("PortalID"))
					aBag.Properties("FriendlyName").InitializeValues(dvrRowv.Item("FriendlyName"))
					aBag.Properties("DesktopSrc").InitializeValues(dvrRowv.Item("DesktopSrc"))
					aBag.Properties("EditSrc").InitializeValues(dvrRowv.Item("EditSrc"))
					aBag.Properties("MobileSrc").InitializeValues(dvrRowv.Item("MobileSrc"))
					aBag.Properties("Release").InitializeValues(dvrRowv.Item("Release"))
					aBag.Properties("CreatedDate").InitializeValues(dvrRowv.Item("CreatedDate"))
					aBag.Properties("OrderBy").InitializeValues(dvrRowv.Item("OrderBy"))
					aBag.Properties("TitleField").InitializeValues(dvrRowv.Item("TitleField"))
					aBag.Properties("PortalField").InitializeValues(dvrRowv.Item("PortalField"))
					aBag.Properties("IDField").InitializeValues(dvrRowv.Item("IDField"))
					aBag.Properties("ConfigID").InitializeValues(dvrRowv.Item("ConfigID"))
					aBag.Properties("Description").InitializeValues(dvrRowv.Item("Description"))
					aBag.Properties("MasterDefID").InitializeValues(dvrRowv.Item("MasterDefID"))
					aBag.Properties("WhereField").InitializeValues(dvrRowv.Item("WhereField"))
					aBag.Properties("FromField").InitializeValues(dvrRowv.Item("FromField"))
					aBag.Properties("defInternal").InitializeValues(dvrRowv.Item("defInternal"))
					aBag.Properties("defTabID").InitializeValues(dvrRowv.Item("defTabID"))
					aBag.Properties("defElementsID").InitializeValues(dvrRowv.Item("defElementsID"))
					aBag.Properties("defPortalID").InitializeValues(dvrRowv.Item("defPortalID"))
					aBag.Properties("mdGUID").InitializeValues(dvrRowv.Item("mdGUID"))
					aBag.Properties("RequirePack").InitializeValues(dvrRowv.Item("RequirePack"))
					aBag.Properties("ConfigTablesID").InitializeValues(dvrRowv.Item("ConfigTablesID"))
					aBag.Properties("defType").InitializeValues(dvrRowv.Item("defType"))
					aBag.Properties("ReleaseVal").InitializeValues(dvrRowv.Item("ReleaseVal"))
					If Not aHash Is Nothing Then
						' When aHash holds the row's id, e.g. id 7, the stored value is
						' aHash(7).value instead of 7; ids it lacks fall back to the id itself.
						If aHash.ContainsKey(dvrRowv.Item("IDModuleDef")) Then
							' The bag is the Hashtable key and the id or mapped value is the
							' Hashtable value, so entries are looked up by bag, not by id.
							ToPreviewBags.Add(aBag, aHash(dvrRowv.Item("IDModuleDef")).value)
						Else
							ToPreviewBags.Add(aBag, dvrRowv.Item("IDModuleDef"))
						End If
					Else
						ToPreviewBags.Add(aBag, dvrRowv.Item("IDModuleDef"))
					End If
				Next
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				' Replaces any partly filled result, so callers never see a subset of the rows.
				ToPreviewBags = New Hashtable
			End Try
		End Function

		''' <summary>
		''' Copies values from a bag back into a ModuleDef. With no target and CreateIfNothing False
		''' it writes this instance's fields directly, with no notification, dirty flag or Validate;
		''' with a target, or with CreateIfNothing True, which first creates one and hands it back
		''' through the ByRef argument, it assigns through the target's setters, so each change can
		''' be cancelled and marks the target dirty. Returns False for a Nothing bag or any
		''' exception, True otherwise.
		''' </summary>
		Public Function FromPropertyBag(ByRef pbModuleDef As PropertyBag, Optional ByRef objModuleDef As ModuleDef = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
			If pbModuleDef Is Nothing Then
				Return False
			End If
			FromPropertyBag = True
			Try
				' For example, CreateIfNothing True with no target creates a new instance, fills
				' it through its setters and returns it to the caller, leaving this instance
				' unchanged.
				If CreateIfNothing And objModuleDef Is Nothing Then
					objModuleDef = New ModuleDef
				End If

				If objModuleDef Is Nothing Then
					' Seven integer fields are read from RawValue.ToInt32 and the rest from Value,
					' which VB converts implicitly to the field type; a Value that does not
					' convert raises InvalidCastException, leaving the fields before it already
					' overwritten.
					_IDModuleDef = pbModuleDef.Properties("IDModuleDef").Value
					_PortalID = pbModuleDef.Properties("PortalID").RawValue.ToInt32
					_FriendlyName = pbModuleDef.Properties("FriendlyName").Value
					_DesktopSrc = pbModuleDef.Properties("DesktopSrc").Value
					_EditSrc = pbModuleDef.Properties("EditSrc").Value
					_MobileSrc = pbModuleDef.Properties("MobileSrc").Value
					_Release = pbModuleDef.Properties("Release").Value
					_CreatedDate = pbModuleDef.Properties("CreatedDate").Value
					_OrderBy = pbModuleDef.Properties("OrderBy").Value
					_TitleField = pbModuleDef.Properties("TitleField").Value
					_PortalField = pbModuleDef.Properties("PortalField").Value
					_IDField = pbModuleDef.Properties("IDField").Value
					_ConfigID = pbModuleDef.Properties("ConfigID").RawValue.ToInt32
					_Description = pbModuleDef.Properties("Description").Value
					_MasterDefID = pbModuleDef.Properties("MasterDefID").RawValue.ToInt32
					_WhereField = pbModuleDef.Properties("WhereField").Value
					_FromField = pbModuleDef.Properties("FromField").Value
					_defInternal = pbModuleDef.Properties("defInternal").Value
					_defTabID = pbModuleDef.Properties("defTabID").RawValue.ToInt32
					_defElementsID = pbModuleDef.Properties("defElementsID").RawValue.ToInt32
					_defPortalID = pbModuleDef.Properties("defPortalID").RawValue.ToInt32
					_mdGUID = pbModuleDef.Properties("mdGUID").Value
					_RequirePack = pbModuleDef.Properties("RequirePack").Value
					_ConfigTablesID = pbModuleDef.Properties("ConfigTablesID").RawValue.ToInt32
					_defType = pbModuleDef.Properties("defType").Value
					_ReleaseVal = pbModuleDef.Properties("ReleaseVal").Value
				Else
					' IDModuleDef goes through ID, so the id change is notified under the
					' IDModuleDef name; a cancelled change skips only that field and the remaining
					' assignments still run.
					objModuleDef.IDModuleDef = pbModuleDef.Properties("IDModuleDef").Value
					objModuleDef.PortalID = pbModuleDef.Properties("PortalID").RawValue.ToInt32
					objModuleDef.FriendlyName = pbModuleDef.Properties("FriendlyName").Value
					objModuleDef.DesktopSrc = pbModuleDef.Properties("DesktopSrc").Value
					objModuleDef.EditSrc = pbModuleDef.Properties("EditSrc").Value
					objModuleDef.MobileSrc = pbModuleDef.Properties("MobileSrc").Value
					objModuleDef.Release = pbModuleDef.Properties("Release").Value
					objModuleDef.CreatedDate = pbModuleDef.Properties("CreatedDate").Value
					objModuleDef.OrderBy = pbModuleDef.Properties("OrderBy").Value
					objModuleDef.TitleField = pbModuleDef.Properties("TitleField").Value
					objModuleDef.PortalField = pbModuleDef.Properties("PortalField").Value
					objModuleDef.IDField = pbModuleDef.Properties("IDField").Value
					objModuleDef.ConfigID = pbModuleDef.Properties("ConfigID").RawValue.ToInt32
					objModuleDef.Description = pbModuleDef.Properties("Description").Value
					objModuleDef.MasterDefID = pbModuleDef.Properties("MasterDefID").RawValue.ToInt32
					objModuleDef.WhereField = pbModuleDef.Properties("WhereField").Value
					objModuleDef.FromField = pbModuleDef.Properties("FromField").Value
					objModuleDef.defInternal = pbModuleDef.Properties("defInternal").Value
					objModuleDef.defTabID = pbModuleDef.Properties("defTabID").RawValue.ToInt32
					objModuleDef.defElementsID = pbModuleDef.Properties("defElementsID").RawValue.ToInt32
					objModuleDef.defPortalID = pbModuleDef.Properties("defPortalID").RawValue.ToInt32
					objModuleDef.mdGUID = pbModuleDef.Properties("mdGUID").Value
					objModuleDef.RequirePack = pbModuleDef.Properties("RequirePack").Value
					objModuleDef.ConfigTablesID = pbModuleDef.Properties("ConfigTablesID").RawValue.ToInt32
					objModuleDef.defType = pbModuleDef.Properties("defType").Value
					objModuleDef.ReleaseVal = pbModuleDef.Properties("ReleaseVal").Value
				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return False
			End Try
		End Function

		''' <summary>
		''' Replaces pbBag with a new editable bag holding one spec per field, each titled,
		''' categorised and described from the Properties collection, and returns it. Integer, date
		''' and Boolean fields use PropertySpec and string fields PropertyTextSpec with a per-field
		''' numeric argument; only IDModuleDef is read-only. After an exception pbBag is set to
		''' Nothing, so both the return value and the ByRef argument signal failure.
		''' </summary>
		Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			' Ok This is messy....  But compiles quickly....
			Try
				pbBag = New PropertyBag()

				Dim ps As PropertySpec
				' Every Me.Properties lookup needs the key registered by LoadProperties; a name
				' missing there fails here and the whole bag is discarded.
				ps = New PropertySpec("IDModuleDef", Me.Properties("IDModuleDef").Title, GetType(System.Int32), Me.Properties("IDModuleDef").Category, Me.Properties("IDModuleDef").Description)
				ps.IsReadOnly = True

				' DisplayProperty is stored as passed, including Nothing, while DefaultProperty
				' falls back to IDModuleDef when Nothing.
				pbBag.DisplayProperty = DisplayProperty
				If DefaultProperty Is Nothing Then
					pbBag.DefaultProperty = "IDModuleDef"
				Else
					pbBag.DefaultProperty = DefaultProperty
				End If
				' The id spec is added after the bag-level settings but before any other spec, so
				' it is the first entry.
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(System.Int32), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertyTextSpec("FriendlyName", Me.Properties("FriendlyName").Title, GetType(System.String), Me.Properties("FriendlyName").Category, Me.Properties("FriendlyName").Description, "", 128)
				pbBag.Properties.Add(ps)
				ps = New PropertyTextSpec("DesktopSrc", Me.Properties("DesktopSrc").Title, GetType(System.String), Me.Properties("DesktopSrc").Category, Me.Properties("DesktopSrc").Description, "", 256)
				pbBag.Properties.Add(ps)
				ps = New PropertyTextSpec("EditSrc", Me.Properties("EditSrc").Title, GetType(System.String), Me.Properties("EditSrc").Category, Me.Properties("EditSrc").Description, "", 256)
				pbBag.Properties.Add(ps)
				ps = New PropertyTextSpec("MobileSrc", Me.Properties("MobileSrc").Title, GetType(System.String), Me.Properties("MobileSrc").Category, Me.Properties("MobileSrc").Description, "", 256)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("Release", Me.Properties("Release").Title, GetType(System.Int32), Me.Properties("Release").Category, Me.Properties("Release").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("CreatedDate", Me.Properties("CreatedDate").Title, GetType(System.DateTime), Me.Properties("CreatedDate").Category, Me.Properties("CreatedDate").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertyTextSpec("OrderBy", Me.Properties("OrderBy").Title, GetType(System.String), Me.Properties("OrderBy").Category, Me.Properties("OrderBy").Description, "", 50)
				pbBag.Properties.Add(ps)
				ps = New PropertyTextSpec("TitleField", Me.Properties("TitleField").Title, GetType(System.String), Me.Properties("TitleField").Category, Me.Properties("TitleField").Description, "", 50)
				pbBag.Properties.Add(ps)
				ps = New PropertyTextSpec("PortalField", Me.Properties("PortalField").Title, GetType(System.String), Me.Properties("PortalField").Category, Me.Properties("PortalField").Description, "", 50)
				pbBag.Properties.Add(ps)
				ps = New PropertyTextSpec("IDField", Me.Properties("IDField").Title, GetType(System.String), Me.Properties("IDField").Category, Me.Properties("IDField").Description, "", 50)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("ConfigID", Me.Properties("ConfigID").Title, GetType(System.Int32), Me.Properties("ConfigID").Category, Me.Properties("ConfigID").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertyTextSpec("Description", Me.Properties("Description").Title, GetType(System.String), Me.Properties("Description").Category, Me.Properties("Description").Description, "", 2000)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("MasterDefID", Me.Properties("MasterDefID").Title, GetType(System.Int32), Me.Properties("MasterDefID").Category, Me.Properties("MasterDefID").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertyTextSpec("WhereField", Me.Properties("WhereField").Title, GetType(System.String), Me.Properties("WhereField").Category, Me.Properties("WhereField").Description, "", 200)
				pbBag.Properties.Add(ps)
				ps = New PropertyTextSpec("FromField", Me.Properties("FromField").Title, GetType(System.String), Me.Properties("FromField").Category, Me.Properties("FromField").Description, "", 400)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("defInternal", Me.Properties("defInternal").Title, GetType(System.Boolean), Me.Properties("defInternal").Category, Me.Properties("defInternal").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("defTabID", Me.Properties("defTabID").Title, GetType(System.Int32), Me.Properties("defTabID").Category, Me.Properties("defTabID").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("defElementsID", Me.Properties("defElementsID").Title, GetType(System.Int32), Me.Properties("defElementsID").Category, Me.Properties("defElementsID").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("defPortalID", Me.Properties("defPortalID").Title, GetType(System.Int32), Me.Properties("defPortalID").Category, Me.Properties("defPortalID").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertyTextSpec("mdGUID", Me.Properties("mdGUID").Title, GetType(System.String), Me.Properties("mdGUID").Category, Me.Properties("mdGUID").Description, "", 40)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("RequirePack", Me.Properties("RequirePack").Title, GetType(System.Int32), Me.Properties("RequirePack").Category, Me.Properties("RequirePack").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("ConfigTablesID", Me.Properties("ConfigTablesID").Title, GetType(System.Int32), Me.Properties("ConfigTablesID").Category, Me.Properties("ConfigTablesID").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("defType", Me.Properties("defType").Title, GetType(System.Int32), Me.Properties("defType").Category, Me.Properties("defType").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("ReleaseVal", Me.Properties("ReleaseVal").Title, GetType(System.Int32), Me.Properties("ReleaseVal").Category, Me.Properties("ReleaseVal").Description)
				pbBag.Properties.Add(ps)
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				pbBag = Nothing
			End Try
			Return pbBag
		End Function

		''' <summary>
		''' Builds the same twenty-six entries in the same order as CreatePropertyBag, but string
		''' fields use PropertyRoleSpec with a True argument instead of PropertyTextSpec, and the
		''' bag's IsReadOnly flag is set from the argument at the end. Every caller in this class
		''' passes True. On an exception pbBag becomes Nothing, so no half-built bag is returned.
		''' </summary>
		Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			' Ok This is messy....  But compiles quickly....
			Try
				pbBag = New PropertyBag()

				Dim ps As PropertySpec
				ps = New PropertySpec("IDModuleDef", Me.Properties("IDModuleDef").Title, GetType(System.Int32), Me.Properties("IDModuleDef").Category, Me.Properties("IDModuleDef").Description)
				ps.IsReadOnly = True
				' This can be overridden in the calling function
				pbBag.DisplayProperty = DisplayProperty
				If DefaultProperty Is Nothing Then
					pbBag.DefaultProperty = "IDModuleDef"
				Else
					pbBag.DefaultProperty = DefaultProperty
				End If
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(System.Int32), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertyRoleSpec("FriendlyName", Me.Properties("FriendlyName").Title, GetType(System.String), Me.Properties("FriendlyName").Category, Me.Properties("FriendlyName").Description, True)
				pbBag.Properties.Add(ps)
				ps = New PropertyRoleSpec("DesktopSrc", Me.Properties("DesktopSrc").Title, GetType(System.String), Me.Properties("DesktopSrc").Category, Me.Properties("DesktopSrc").Description, True)
				pbBag.Properties.Add(ps)
				ps = New PropertyRoleSpec("EditSrc", Me.Properties("EditSrc").Title, GetType(System.String), Me.Properties("EditSrc").Category, Me.Properties("EditSrc").Description, True)
				pbBag.Properties.Add(ps)
				ps = New PropertyRoleSpec("MobileSrc", Me.Properties("MobileSrc").Title, GetType(System.String), Me.Properties("MobileSrc").Category, Me.Properties("MobileSrc").Description, True)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("Release", Me.Properties("Release").Title, GetType(System.Int32), Me.Properties("Release").Category, Me.Properties("Release").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("CreatedDate", Me.Properties("CreatedDate").Title, GetType(System.DateTime), Me.Properties("CreatedDate").Category, Me.Properties("CreatedDate").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertyRoleSpec("OrderBy", Me.Properties("OrderBy").Title, GetType(System.String), Me.Properties("OrderBy").Category, Me.Properties("OrderBy").Description, True)
				pbBag.Properties.Add(ps)
				ps = New PropertyRoleSpec("TitleField", Me.Properties("TitleField").Title, GetType(System.String), Me.Properties("TitleField").Category, Me.Properties("TitleField").Description, True)
				pbBag.Properties.Add(ps)
				ps = New PropertyRoleSpec("PortalField", Me.Properties("PortalField").Title, GetType(System.String), Me.Properties("PortalField").Category, Me.Properties("PortalField").Description, True)
				pbBag.Properties.Add(ps)
				ps = New PropertyRoleSpec("IDField", Me.Properties("IDField").Title, GetType(System.String), Me.Properties("IDField").Category, Me.Properties("IDField").Description, True)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("ConfigID", Me.Properties("ConfigID").Title, GetType(System.Int32), Me.Properties("ConfigID").Category, Me.Properties("ConfigID").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertyRoleSpec("Description", Me.Properties("Description").Title, GetType(System.String), Me.Properties("Description").Category, Me.Properties("Description").Description, True)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("MasterDefID", Me.Properties("MasterDefID").Title, GetType(System.Int32), Me.Properties("MasterDefID").Category, Me.Properties("MasterDefID").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertyRoleSpec("WhereField", Me.Properties("WhereField").Title, GetType(System.String), Me.Properties("WhereField").Category, Me.Properties("WhereField").Description, True)
				pbBag.Properties.Add(ps)
				ps = New PropertyRoleSpec("FromField", Me.Properties("FromField").Title, GetType(System.String), Me.Properties("FromField").Category, Me.Properties("FromField").Description, True)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("defInternal", Me.Properties("defInternal").Title, GetType(System.Boolean), Me.Properties("defInternal").Category, Me.Properties("defInternal").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("defTabID", Me.Properties("defTabID").Title, GetType(System.Int32), Me.Properties("defTabID").Category, Me.Properties("defTabID").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("defElementsID", Me.Properties("defElementsID").Title, GetType(System.Int32), Me.Properties("defElementsID").Category, Me.Properties("defElementsID").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("defPortalID", Me.Properties("defPortalID").Title, GetType(System.Int32), Me.Properties("defPortalID").Category, Me.Properties("defPortalID").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertyRoleSpec("mdGUID", Me.Properties("mdGUID").Title, GetType(System.String), Me.Properties("mdGUID").Category, Me.Properties("mdGUID").Description, True)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("RequirePack", Me.Properties("RequirePack").Title, GetType(System.Int32), Me.Properties("RequirePack").Category, Me.Properties("RequirePack").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("ConfigTablesID", Me.Properties("ConfigTablesID").Title, GetType(System.Int32), Me.Properties("ConfigTablesID").Category, Me.Properties("ConfigTablesID").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("defType", Me.Properties("defType").Title, GetType(System.Int32), Me.Properties("defType").Category, Me.Properties("defType").Description)
				pbBag.Properties.Add(ps)
				ps = New PropertySpec("ReleaseVal", Me.Properties("ReleaseVal").Title, GetType(System.Int32), Me.Properties("ReleaseVal").Category, Me.Properties("ReleaseVal").Description)
				pbBag.Properties.Add(ps)
				' Set last so it applies to the complete bag; an exception before this line leaves
				' pbBag Nothing rather than a partial bag with the flag unset.
				pbBag.IsReadOnly = IsReadOnly
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				pbBag = Nothing
			End Try
			Return pbBag
		End Function

#End Region

#Region "Property Definitions"
		''' <summary>
		''' Registers one PropertyDefinition per field under the field's name; both bag builders
		''' read Title, Category and Description from these entries. Adding a field means adding it
		''' here, to CreateDataset's columns and to every copy list in the conversion methods, all
		''' under the same name.
		''' </summary>
		Protected Overrides Sub LoadProperties()

			Me.Properties.Add("IDModuleDef", New PropertyDefinition("IDModuleDef"))
			Me.Properties.Add("PortalID", New PropertyDefinition("PortalID"))
			Me.Properties.Add("FriendlyName", New PropertyDefinition("FriendlyName"))
			Me.Properties.Add("DesktopSrc", New PropertyDefinition("DesktopSrc"))
			Me.Properties.Add("EditSrc", New PropertyDefinition("EditSrc"))
			Me.Properties.Add("MobileSrc", New PropertyDefinition("MobileSrc"))
			Me.Properties.Add("Release", New PropertyDefinition("Release"))
			Me.Properties.Add("CreatedDate", New PropertyDefinition("CreatedDate"))
			Me.Properties.Add("OrderBy", New PropertyDefinition("OrderBy"))
			Me.Properties.Add("TitleField", New PropertyDefinition("TitleField"))
			Me.Properties.Add("PortalField", New PropertyDefinition("PortalField"))
			Me.Properties.Add("IDField", New PropertyDefinition("IDField"))
			Me.Properties.Add("ConfigID", New PropertyDefinition("ConfigID"))
			Me.Properties.Add("Description", New PropertyDefinition("Description"))
			Me.Properties.Add("MasterDefID", New PropertyDefinition("MasterDefID"))
			Me.Properties.Add("WhereField", New PropertyDefinition("WhereField"))
			Me.Properties.Add("FromField", New PropertyDefinition("FromField"))
			Me.Properties.Add("defInternal", New PropertyDefinition("defInternal"))
			Me.Properties.Add("defTabID", New PropertyDefinition("defTabID"))
			Me.Properties.Add("defElementsID", New PropertyDefinition("defElementsID"))
			Me.Properties.Add("defPortalID", New PropertyDefinition("defPortalID"))
			Me.Properties.Add("mdGUID", New PropertyDefinition("mdGUID"))
			Me.Properties.Add("RequirePack", New PropertyDefinition("RequirePack"))
			Me.Properties.Add("ConfigTablesID", New PropertyDefinition("ConfigTablesID"))
			Me.Properties.Add("defType", New PropertyDefinition("defType"))
			Me.Properties.Add("ReleaseVal", New PropertyDefinition("ReleaseVal"))

		End Sub
#End Region

#Region " IConvertible Members "

		''' <summary>
		''' Reports Object rather than Int32, even though every conversion below works from the id.
		''' </summary>
		Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
			Return TypeCode.Object
		End Function

		''' <summary>
		''' True for any positive id, False for 0 or a negative id; e.g. a new instance (id 0)
		''' converts to False.
		''' </summary>
		Public Function ToBoolean(ByVal provider As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
			If _IDModuleDef > 0 Then
				Return True
			Else
				Return False
			End If
		End Function

		''' <summary>
		''' Convert.ToByte checks range, so ids below 0 or above 255, e.g. 300, raise
		''' OverflowException; the provider argument is not used here or in the other conversions.
		''' </summary>
		Public Function ToByte(ByVal provider As IFormatProvider) As Byte Implements IConvertible.ToByte
			Return Convert.ToByte(_IDModuleDef)
		End Function

		''' <summary>
		''' Gives the character whose code is the id; Convert.ToChar raises OverflowException for
		''' negative ids or ids above 65535.
		''' </summary>
		Public Function ToChar(ByVal provider As IFormatProvider) As Char Implements IConvertible.ToChar
			Return Convert.ToChar(_IDModuleDef)
		End Function

		Public Function ToDateTime(ByVal provider As IFormatProvider) As DateTime Implements IConvertible.ToDateTime
			Return Convert.ToDateTime(_IDModuleDef)
		End Function

		''' <summary>
		''' Decimal, Double and Int64 can hold every Integer exactly, so these conversions never
		''' overflow.
		''' </summary>
		Public Function ToDecimal(ByVal provider As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
			Return Convert.ToDecimal(_IDModuleDef)
		End Function

		Public Function ToDouble(ByVal provider As IFormatProvider) As Double Implements IConvertible.ToDouble
			Return Convert.ToDouble(_IDModuleDef)
		End Function

		''' <summary>
		''' Ids outside -32768 to 32767 raise OverflowException.
		''' </summary>
		Public Function ToInt16(ByVal provider As IFormatProvider) As Short Implements IConvertible.ToInt16
			Return Convert.ToInt16(_IDModuleDef)
		End Function

		''' <summary>
		''' Returns the id unchanged; Convert.ToInt32 on this object reaches this method through
		''' IConvertible.
		''' </summary>
		Public Function ToInt32(ByVal provider As IFormatProvider) As Integer Implements IConvertible.ToInt32
			Return _IDModuleDef
		End Function

		Public Function ToInt64(ByVal provider As IFormatProvider) As Long Implements IConvertible.ToInt64
			Return Convert.ToInt64(_IDModuleDef)
		End Function

		''' <summary>
		''' Ids outside -128 to 127 raise OverflowException.
		''' </summary>
		Public Function ToSByte(ByVal provider As IFormatProvider) As SByte Implements IConvertible.ToSByte
			Return Convert.ToSByte(_IDModuleDef)
		End Function

		''' <summary>
		''' Single holds about seven significant digits, so ids above 16777216 may come back
		''' rounded.
		''' </summary>
		Public Function ToSingle(ByVal provider As IFormatProvider) As Single Implements IConvertible.ToSingle
			Return Convert.ToSingle(_IDModuleDef)
		End Function

		''' <summary>
		''' Ignores provider and formats through Convert.ToString on the Integer, giving the same
		''' text as the ToString override.
		''' </summary>
		Public Overloads Function ToString(ByVal provider As IFormatProvider) As String Implements IConvertible.ToString
			Return Convert.ToString(_IDModuleDef)
		End Function

		''' <summary>
		''' Hands the boxed id to Convert.ChangeType without the provider, so Int32's own conversion
		''' rules to the target type apply, e.g. String gives the digits.
		''' </summary>
		Public Function ToType(ByVal conversionType As System.Type, ByVal provider As IFormatProvider) As Object Implements IConvertible.ToType
			Return Convert.ChangeType(_IDModuleDef, conversionType)
		End Function

		''' <summary>
		''' Negative ids raise OverflowException in each unsigned conversion, and this one also
		''' rejects ids above 65535.
		''' </summary>
		Public Function ToUInt16(ByVal provider As IFormatProvider) As UShort Implements IConvertible.ToUInt16
			Return Convert.ToUInt16(_IDModuleDef)
		End Function

		''' <summary>
		''' Any non-negative Integer fits in UInteger, so only negative ids fail here.
		''' </summary>
		Public Function ToUInt32(ByVal provider As IFormatProvider) As UInteger Implements IConvertible.ToUInt32
			Return Convert.ToUInt32(_IDModuleDef)
		End Function

		''' <summary>
		''' As with ToUInt32, only negative ids fail; every non-negative Integer fits in ULong.
		''' </summary>
		Public Function ToUInt64(ByVal provider As IFormatProvider) As ULong Implements IConvertible.ToUInt64
			Return Convert.ToUInt64(_IDModuleDef)
		End Function

#End Region

	End Class

End Namespace
