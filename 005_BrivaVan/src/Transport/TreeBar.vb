Option Explicit On 

Imports BrivaVan.Transport
Imports BrivaVan.Data
Imports BrivaVan.Utilities
Imports beldaVan.Core.Support
Imports System.Web.HttpContext
Imports System
Imports System.ComponentModel
Imports System.Data
Imports beldaVan
Imports Microsoft.ApplicationBlocks.ExceptionManagement



Namespace Transport

	''' <summary>
	''' One tree-bar configuration record. IDTreeBar is its identity for equality, the data-set key
	''' and every IConvertible conversion except ToDateTime.
	''' </summary>
	<Serializable(), System.Xml.Serialization.XmlRoot("TreeBar")> _
    Public Class TreeBar
        Inherits beldaVan.Transport.Base
        Implements IConvertible


#Region " Class Data "

        ''' <summary>
        ''' Record key, and the only value that Equals, ToString and every IConvertible member
        ''' except ToDateTime read. It stays 0 on a new instance until a constructor, Fill, a load
        ''' or the ID setter assigns it, so all unsaved records share the key 0 until one of those
        ''' paths runs.
        ''' </summary>
        Private _IDTreeBar As Integer = 0
        ''' <summary>
        ''' CreatedByUsersID is one of the two fields, with UsersID, that both bag builders describe
        ''' with a PropertyUserSpec instead of a plain PropertySpec. Otherwise it is compared,
        ''' stored and loaded like every other integer field.
        ''' </summary>
        Private _CreatedByUsersID As Integer = 0
        ''' <summary>
        ''' Stays at this value until a load or setter replaces it.
        ''' </summary>
        Private _CreatedDate As DateTime = #1/1/1970#
        ''' <summary>
        ''' The string fields start as empty strings, so a fresh record's getters return "" and
        ''' ToDataSet writes "" into the row. A string becomes Nothing only when Nothing is passed
        ''' to a constructor, Fill, a setter over a non-empty value, or FromPropertyBag without a
        ''' target.
        ''' </summary>
        Private _Title As String = ""
        Private _cssClass As String = ""
        ''' <summary>
        ''' StartItemID is a plain integer with no range check. Its data column, bag spec and
        ''' FromDataSet cast all use Int32, so any Integer value round-trips through ToDataSet and
        ''' FromDataSet unchanged.
        ''' </summary>
        Private _StartItemID As Integer = 0
        ''' <summary>
        ''' Filter is an integer, not a Boolean or text. FromPropertyBag reads it through CType of
        ''' the bag's Value, while StartItemID and PortalID on either side of it are read through
        ''' RawValue.ToInt32.
        ''' </summary>
        Private _Filter As Integer = 0
        ''' <summary>
        ''' PortalID and NodePortalID are separate fields with their own columns, setters and bag
        ''' entries; nothing in this class keeps the two equal or derives one from the other.
        ''' </summary>
        Private _PortalID As Integer = 0
        ''' <summary>
        ''' NodeIcon through NodeLinkSpace are seven independent strings. This class copies them
        ''' between fields, rows and bags but never interprets their content.
        ''' </summary>
        Private _NodeIcon As String = ""
        Private _NodeClose As String = ""
        Private _NodeOpen As String = ""
        Private _NodePlus As String = ""
        Private _NodeMinus As String = ""
        Private _NodeSpace As String = ""
        Private _NodeLinkSpace As String = ""
        ''' <summary>
        ''' Sort is stored and copied only. ToDataSet, FromDataSet and ToPreviewBags all keep rows
        ''' in table or array order and never order anything by this value.
        ''' </summary>
        Private _Sort As Integer = 0
        Private _Release As Integer = 0
        ''' <summary>
        ''' tWidth is a String in the field, the data column and the bag spec, so no numeric check
        ''' is made on it and any text is stored unchanged.
        ''' </summary>
        Private _tWidth As String = ""
        ''' <summary>
        ''' KeyValue is an ordinary text field. The record's key for equality, the data-set primary
        ''' key and the bag's default property are all IDTreeBar, never this value.
        ''' </summary>
        Private _KeyValue As String = ""
        Private _CommonURL As String = ""
        ''' <summary>
        ''' The Boolean fields start False.
        ''' </summary>
        Private _ShowTitle As Boolean
        ''' <summary>
        ''' Like ShowTitle, ShowFilter is stored in a Boolean data column and loaded with a Boolean
        ''' CType cast. A column holding the text "True" therefore still loads, while a DBNull
        ''' throws.
        ''' </summary>
        Private _ShowFilter As Boolean
        ''' <summary>
        ''' TreeType is an integer code with no range check. Any value the setter receives is kept,
        ''' stored in an Int32 column and shown through a plain PropertySpec.
        ''' </summary>
        Private _TreeType As Integer = 0
        ''' <summary>
        ''' AppendVars is free text stored as given. The editable bag gives it the same trailing
        ''' number as Title, 150.
        ''' </summary>
        Private _AppendVars As String = ""
        Private _UseMatch As Boolean
        Private _ExpandAll As Boolean
        ''' <summary>
        ''' IsMaster is an Integer, not a Boolean, in the field, the data column and the bag spec,
        ''' so values other than 0 and 1 are kept as they are. ToBoolean below tests the ID and
        ''' never looks at this field.
        ''' </summary>
        Private _IsMaster As Integer = 0
        ''' <summary>
        ''' Each new instance takes the local time of its own construction until a load overwrites
        ''' it.
        ''' </summary>
        Private _LastUpdated As DateTime = Now
        Private _Internal As Boolean
        ''' <summary>
        ''' tabid, elid and their properties use lower-case names that the column, the XML
        ''' attribute, the event name and the bag key all repeat exactly. XML attribute names are
        ''' case-sensitive, so a differently cased spelling would not match serialized data.
        ''' </summary>
        Private _tabid As Integer = 0
        Private _elid As Integer = 0
        ''' <summary>
        ''' NodePortalID is read through RawValue.ToInt32 in both branches of FromPropertyBag,
        ''' unlike tabid and elid just before it, which use CType of Value.
        ''' </summary>
        Private _NodePortalID As Integer = 0
        ''' <summary>
        ''' UsersID is the last column in the data set, the last constructor and Fill parameter, and
        ''' the last spec in both bags. Adding a field after it means extending each of those lists
        ''' in step.
        ''' </summary>
        Private _UsersID As Integer = 0

#End Region

#Region " Validation "

		''' <summary>
		''' Every record is marked valid, and each setter calls this after a change.
		''' </summary>
		Public Overrides Sub Validate()
			' _Valid belongs to the base class. Nothing in this class ever sets it False, so each
			' Validate call made by the constructors, Fill and the setters only reasserts True.
			_Valid = True
		End Sub

#End Region

#Region " Constructors "

		''' <summary>
		''' Passes the type name "TreeBar", the same string used for the XmlRoot and the data table.
		''' Every field keeps its declared default, so CreatedDate holds the 1970 value and
		''' LastUpdated holds the construction time.
		''' </summary>
		Public Sub New()
            MyBase.New("TreeBar")
            ' Validate runs after the base constructor has finished, so the record reports itself
            ' valid from the start.
            Validate()
        End Sub

		''' <summary>
		''' Same as the default constructor, but also attaches the given cache.
		''' </summary>
		Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            ' Uses the same base name as the default constructor. The cache is attached only after
            ' the base constructor and the field initializers have run.
            MyBase.New("TreeBar")
            ' aCache is declared ByRef but only read, so the caller's variable is left as it was.
            ' The instance keeps a reference to the same cache object the caller holds.
            Me.Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Assigns fields directly, so no PropertyChange is raised and the dirty flag stays unset;
        ''' the parameters follow the column order of CreateDataset.
        ''' </summary>
        Public Sub New(ByVal IDTreeBar As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal cssClass As String, ByVal StartItemID As Integer, ByVal Filter As Integer, ByVal PortalID As Integer, ByVal NodeIcon As String, ByVal NodeClose As String, ByVal NodeOpen As String, ByVal NodePlus As String, ByVal NodeMinus As String, ByVal NodeSpace As String, ByVal NodeLinkSpace As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal tWidth As String, ByVal KeyValue As String, ByVal CommonURL As String, ByVal ShowTitle As Boolean, ByVal ShowFilter As Boolean, ByVal TreeType As Integer, ByVal AppendVars As String, ByVal UseMatch As Boolean, ByVal ExpandAll As Boolean, ByVal IsMaster As Integer, ByVal LastUpdated As DateTime, ByVal Internal As Boolean, ByVal tabid As Integer, ByVal elid As Integer, ByVal NodePortalID As Integer, ByVal UsersID As Integer)
            ' After the base call, VB runs the field initializers, so LastUpdated briefly holds
            ' Now and CreatedDate the 1970 value before the 33 arguments below overwrite every
            ' field.
            MyBase.New("TreeBar")
            ' Arguments are stored as given, Nothing strings included. No setter runs, so no
            ' PropertyChange call is made and nothing can cancel any of these values.
            Me._IDTreeBar = IDTreeBar
            Me._CreatedByUsersID = CreatedByUsersID
            Me._CreatedDate = CreatedDate
            Me._Title = Title
            Me._cssClass = cssClass
            Me._StartItemID = StartItemID
            Me._Filter = Filter
            Me._PortalID = PortalID
            Me._NodeIcon = NodeIcon
            Me._NodeClose = NodeClose
            Me._NodeOpen = NodeOpen
            Me._NodePlus = NodePlus
            Me._NodeMinus = NodeMinus
            Me._NodeSpace = NodeSpace
            Me._NodeLinkSpace = NodeLinkSpace
            Me._Sort = Sort
            Me._Release = Release
            Me._tWidth = tWidth
            Me._KeyValue = KeyValue
            Me._CommonURL = CommonURL
            Me._ShowTitle = ShowTitle
            Me._ShowFilter = ShowFilter
            Me._TreeType = TreeType
            Me._AppendVars = AppendVars
            Me._UseMatch = UseMatch
            Me._ExpandAll = ExpandAll
            Me._IsMaster = IsMaster
            ' The LastUpdated argument replaces the construction-time default, so a record built
            ' from stored values keeps its stored timestamp rather than the current time.
            Me._LastUpdated = LastUpdated
            Me._Internal = Internal
            Me._tabid = tabid
            Me._elid = elid
            Me._NodePortalID = NodePortalID
            Me._UsersID = UsersID

            ' Validate is called once after all 33 fields are set, not once per field as the
            ' setters do.
            Validate()
		End Sub

		''' <summary>
		''' Reloads an existing instance without events or dirty marking; FromDataSet uses it for
		''' array items.
		''' </summary>
		Public Sub Fill(ByVal IDTreeBar As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal cssClass As String, ByVal StartItemID As Integer, ByVal Filter As Integer, ByVal PortalID As Integer, ByVal NodeIcon As String, ByVal NodeClose As String, ByVal NodeOpen As String, ByVal NodePlus As String, ByVal NodeMinus As String, ByVal NodeSpace As String, ByVal NodeLinkSpace As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal tWidth As String, ByVal KeyValue As String, ByVal CommonURL As String, ByVal ShowTitle As Boolean, ByVal ShowFilter As Boolean, ByVal TreeType As Integer, ByVal AppendVars As String, ByVal UseMatch As Boolean, ByVal ExpandAll As Boolean, ByVal IsMaster As Integer, ByVal LastUpdated As DateTime, ByVal Internal As Boolean, ByVal tabid As Integer, ByVal elid As Integer, ByVal NodePortalID As Integer, ByVal UsersID As Integer)
            ' Fill assigns the same 33 fields in the same order as the full constructor but leaves
            ' everything the base holds as it was, such as the cache and the dirty flag. A record
            ' already marked dirty therefore stays dirty after a Fill.
            Me._IDTreeBar = IDTreeBar
            Me._CreatedByUsersID = CreatedByUsersID
            Me._CreatedDate = CreatedDate
            Me._Title = Title
            Me._cssClass = cssClass
            Me._StartItemID = StartItemID
            Me._Filter = Filter
            Me._PortalID = PortalID
            Me._NodeIcon = NodeIcon
            Me._NodeClose = NodeClose
            Me._NodeOpen = NodeOpen
            Me._NodePlus = NodePlus
            Me._NodeMinus = NodeMinus
            Me._NodeSpace = NodeSpace
            Me._NodeLinkSpace = NodeLinkSpace
            Me._Sort = Sort
            Me._Release = Release
            Me._tWidth = tWidth
            Me._KeyValue = KeyValue
            Me._CommonURL = CommonURL
            Me._ShowTitle = ShowTitle
            Me._ShowFilter = ShowFilter
            Me._TreeType = TreeType
            Me._AppendVars = AppendVars
            Me._UseMatch = UseMatch
            Me._ExpandAll = ExpandAll
            Me._IsMaster = IsMaster
            ' LastUpdated is overwritten with whatever the argument holds, so reloading with an
            ' older timestamp moves it backward. Nothing here compares the old and new values.
            Me._LastUpdated = LastUpdated
            Me._Internal = Internal
            Me._tabid = tabid
            Me._elid = elid
            Me._NodePortalID = NodePortalID
            Me._UsersID = UsersID

			' Validate runs once at the end, as in the full constructor.
			Validate()
        End Sub

#End Region

#Region " ToString "

        ''' <summary>
        ''' Returns only the ID as text, so record 42 gives "42".
        ''' </summary>
        Public Overrides Function ToString() As String
            ' The number is formatted with Integer.ToString under the current culture. The
            ' IConvertible ToString overload further down gives the same text through
            ' Convert.ToString.
            Return Me._IDTreeBar.ToString()
        End Function

        ''' <summary>
        ''' Two records are equal when they have the same runtime type and the same IDTreeBar, so
        ''' any two unsaved records with ID 0 compare equal.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' The exact-type test means an instance of a class derived from TreeBar never equals a
            ' plain TreeBar with the same ID. Comparing against Nothing returns False rather than
            ' throwing.
            If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then
                Return False
            End If
            ' The cast cannot fail here because the runtime types were just matched. Both sides
            ' are read through the IDTreeBar getter, so only the key is compared, and two records
            ' with different Titles but the same ID are equal.
            Return CType(obj, TreeBar).IDTreeBar() = IDTreeBar()
        End Function

#End Region

#Region " Properties "

        ''' <summary>
        ''' Hidden from the property grid and from XML, because IDTreeBar already serializes the
        ''' same value as an attribute.
        ''' </summary>
        <BrowsableAttribute(False),System.Xml.Serialization.XmlIgnoreAttribute()> Public Overrides Property ID() As Integer
            Get
                ' ID and IDTreeBar return the same field, so either name reads the key.
                Return Me._IDTreeBar
            End Get
            Set(ByVal Value As Integer)
                ' An unchanged value raises no event and does not mark the record dirty.
                If Not Value = Me._IDTreeBar Then
                    ' cancel starts False, so the change goes through unless the PropertyChange
                    ' call sets it to True.
                    Dim cancel As Boolean = False
                    ' The event is raised under "IDTreeBar", not "ID", so listeners see the same
                    ' name whichever property was set; a listener can veto the change through
                    ' cancel.
                    PropertyChange(Me, "IDTreeBar", Value, Me._IDTreeBar, cancel)
                    ' PropertyChange is called while the field still holds the old value, so any
                    ' code it runs sees the old key through the getter and receives the new one
                    ' only as an argument.
                    If Not cancel Then
                        ' The dirty flag is only ever set here, never cleared.
                        _IsDirty = True
						' Once this runs, Equals compares against the new key, so the record stops
						' equalling records that carry its old ID.
						Me._IDTreeBar = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' IDTreeBar is serialized as the XML attribute "IDTreeBar" while ID is XmlIgnore, so the
        ''' key appears once in XML. Its Description is one of only two non-empty ones, with
        ''' LastUpdated's.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute("IDTreeBar"), Description("The unique id assigned to the record")> Public Property IDTreeBar() As Integer
            Get
                Return Me._IDTreeBar
            End Get
            Set(ByVal Value As Integer)
                ' Routing through ID keeps a single path for the change event and the dirty flag.
                Me.ID = Value
            End Set
        End Property

        ''' <summary>
        ''' Like every property after it, CreatedByUsersID is serialized as an XML attribute with
        ''' the property's own name and carries an empty Description.
        ''' </summary>
        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("CreatedByUsersID")> Public Property CreatedByUsersID() As Integer
            Get
                Return Me._CreatedByUsersID
            End Get
            Set(ByVal Value As Integer)
                ' Every setter follows the ID pattern: skip when equal, raise PropertyChange, and
                ' only if not cancelled mark dirty, assign and revalidate.
                If Not Value = Me._CreatedByUsersID Then
                    Dim cancel As Boolean = False
                    ' The string literal repeats the property name rather than deriving it, so
                    ' renaming the property requires changing this literal too, or the event would
                    ' carry the old name.
                    PropertyChange(Me, "CreatedByUsersID", Value, Me._CreatedByUsersID, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._CreatedByUsersID = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("CreatedDate")> Public Property CreatedDate() As DateTime
            Get
                Return Me._CreatedDate
            End Get
            Set(ByVal Value As DateTime)
                ' DateTime equality compares ticks only. Assigning the same moment with a
                ' different Kind therefore raises no event and leaves the stored Kind unchanged.
                If Not Value = Me._CreatedDate Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "CreatedDate", Value, Me._CreatedDate, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._CreatedDate = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Title is a PropertyTextSpec in the editable bag and a PropertyRoleSpec in the preview
        ''' bag. ToPreviewBags also uses its raw cell as the display value when aHash has no entry
        ''' for the row's ID.
        ''' </summary>
        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("Title")> Public Property Title() As String
            Get
                Return Me._Title
            End Get
            Set(ByVal Value As String)
                ' VB string "=" treats Nothing as "", so setting Nothing over an empty title
                ' counts as no change and keeps "".
                If Not Value = Me._Title Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Title", Value, Me._Title, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._Title = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' cssClass keeps its lower-case first letter in the XML attribute, the column, the event
        ''' name and the bag key. Its editable spec carries 50 as the trailing number.
        ''' </summary>
        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("cssClass")> Public Property cssClass() As String
            Get
                Return Me._cssClass
            End Get
            Set(ByVal Value As String)
                If Not Value = Me._cssClass Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "cssClass", Value, Me._cssClass, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._cssClass = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' StartItemID is read from the bag through RawValue.ToInt32 in FromPropertyBag and shown
        ''' in both bags with a plain Int32 PropertySpec.
        ''' </summary>
        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("StartItemID")> Public Property StartItemID() As Integer
            Get
                Return Me._StartItemID
            End Get
            Set(ByVal Value As Integer)
                If Not Value = Me._StartItemID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "StartItemID", Value, Me._StartItemID, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._StartItemID = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' FromPropertyBag loads Filter with CType of the bag's Value, so a value held as the text
        ''' "3" still converts to 3. A value that is not numeric throws and ends FromPropertyBag
        ''' with False.
        ''' </summary>
        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("Filter")> Public Property Filter() As Integer
            Get
                Return Me._Filter
            End Get
            Set(ByVal Value As Integer)
                If Not Value = Me._Filter Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Filter", Value, Me._Filter, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._Filter = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' PortalID is one of five integer fields read through RawValue.ToInt32 in FromPropertyBag,
        ''' with CreatedByUsersID, StartItemID, NodePortalID and UsersID. Every other integer uses
        ''' CType of Value.
        ''' </summary>
        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("PortalID")> Public Property PortalID() As Integer
            Get
                Return Me._PortalID
            End Get
            Set(ByVal Value As Integer)
                If Not Value = Me._PortalID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "PortalID", Value, Me._PortalID, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._PortalID = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The seven node properties from here to NodeLinkSpace share one pattern. Each is a
        ''' PropertyTextSpec with 250 as trailing number in the editable bag and a PropertyRoleSpec
        ''' with True in the preview bag.
        ''' </summary>
        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("NodeIcon")> Public Property NodeIcon() As String
            Get
                Return Me._NodeIcon
            End Get
            Set(ByVal Value As String)
                If Not Value = Me._NodeIcon Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "NodeIcon", Value, Me._NodeIcon, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._NodeIcon = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("NodeClose")> Public Property NodeClose() As String
            Get
                Return Me._NodeClose
            End Get
            Set(ByVal Value As String)
                If Not Value = Me._NodeClose Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "NodeClose", Value, Me._NodeClose, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._NodeClose = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("NodeOpen")> Public Property NodeOpen() As String
            Get
                Return Me._NodeOpen
            End Get
            Set(ByVal Value As String)
                If Not Value = Me._NodeOpen Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "NodeOpen", Value, Me._NodeOpen, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._NodeOpen = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("NodePlus")> Public Property NodePlus() As String
            Get
                Return Me._NodePlus
            End Get
            Set(ByVal Value As String)
                If Not Value = Me._NodePlus Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "NodePlus", Value, Me._NodePlus, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._NodePlus = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("NodeMinus")> Public Property NodeMinus() As String
            Get
                Return Me._NodeMinus
            End Get
            Set(ByVal Value As String)
                If Not Value = Me._NodeMinus Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "NodeMinus", Value, Me._NodeMinus, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._NodeMinus = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("NodeSpace")> Public Property NodeSpace() As String
            Get
                Return Me._NodeSpace
            End Get
            Set(ByVal Value As String)
                If Not Value = Me._NodeSpace Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "NodeSpace", Value, Me._NodeSpace, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._NodeSpace = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' NodeLinkSpace is the last node string. In the data set it sits between NodeSpace and
        ''' Sort, and the constructor and Fill take it in that same position, so adding a field
        ''' means updating all of those lists in step.
        ''' </summary>
        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("NodeLinkSpace")> Public Property NodeLinkSpace() As String
            Get
                Return Me._NodeLinkSpace
            End Get
            Set(ByVal Value As String)
                If Not Value = Me._NodeLinkSpace Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "NodeLinkSpace", Value, Me._NodeLinkSpace, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._NodeLinkSpace = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Sort is only stored; nothing in this class reads it to order rows, bags or array items.
        ''' </summary>
        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("Sort")> Public Property Sort() As Integer
            Get
                Return Me._Sort
            End Get
            Set(ByVal Value As Integer)
                If Not Value = Me._Sort Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Sort", Value, Me._Sort, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._Sort = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Release is an integer with a plain PropertySpec. Like every other integer, a DBNull in
        ''' its column makes FromDataSet fail, while the bag builders pass the DBNull through
        ''' uncast.
        ''' </summary>
        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("Release")> Public Property Release() As Integer
            Get
                Return Me._Release
            End Get
            Set(ByVal Value As Integer)
                If Not Value = Me._Release Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Release", Value, Me._Release, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._Release = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' tWidth is text in the field, column and spec. Its editable spec carries 5 as trailing
        ''' number, the smallest of the text specs, and its preview spec is a role spec.
        ''' </summary>
        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("tWidth")> Public Property tWidth() As String
            Get
                Return Me._tWidth
            End Get
            Set(ByVal Value As String)
                If Not Value = Me._tWidth Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "tWidth", Value, Me._tWidth, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._tWidth = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' KeyValue's editable spec carries 10 as trailing number. Despite the name, it plays no
        ''' part in Equals, the primary key or the hashtable lookup in ToPreviewBags.
        ''' </summary>
        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("KeyValue")> Public Property KeyValue() As String
            Get
                Return Me._KeyValue
            End Get
            Set(ByVal Value As String)
                If Not Value = Me._KeyValue Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "KeyValue", Value, Me._KeyValue, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._KeyValue = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' CommonURL's text is stored and serialized as given, with no parsing or validation here.
        ''' Its editable spec has the largest trailing number of the text specs, 400.
        ''' </summary>
        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("CommonURL")> Public Property CommonURL() As String
            Get
                Return Me._CommonURL
            End Get
            Set(ByVal Value As String)
                If Not Value = Me._CommonURL Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "CommonURL", Value, Me._CommonURL, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._CommonURL = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' ShowTitle starts False, so assigning False to a new record raises nothing, while
        ''' assigning True raises PropertyChange and marks the record dirty.
        ''' </summary>
        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("ShowTitle")> Public Property ShowTitle() As Boolean
            Get
                Return Me._ShowTitle
            End Get
            Set(ByVal Value As Boolean)
                ' "=" binds tighter than Not in VB, so Not applies to the whole comparison.
                If Not Value = Me._ShowTitle Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ShowTitle", Value, Me._ShowTitle, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._ShowTitle = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("ShowFilter")> Public Property ShowFilter() As Boolean
            Get
                Return Me._ShowFilter
            End Get
            Set(ByVal Value As Boolean)
                If Not Value = Me._ShowFilter Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ShowFilter", Value, Me._ShowFilter, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._ShowFilter = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' TreeType accepts any integer through its setter. The change test is numeric, so 0 to 1
        ''' and 1 to 2 are both changes.
        ''' </summary>
        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("TreeType")> Public Property TreeType() As Integer
            Get
                Return Me._TreeType
            End Get
            Set(ByVal Value As Integer)
                If Not Value = Me._TreeType Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "TreeType", Value, Me._TreeType, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._TreeType = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' AppendVars is stored as given. The editable spec gives it 150 as trailing number, the
        ''' same as Title.
        ''' </summary>
        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("AppendVars")> Public Property AppendVars() As String
            Get
                Return Me._AppendVars
            End Get
            Set(ByVal Value As String)
                If Not Value = Me._AppendVars Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "AppendVars", Value, Me._AppendVars, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._AppendVars = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("UseMatch")> Public Property UseMatch() As Boolean
            Get
                Return Me._UseMatch
            End Get
            Set(ByVal Value As Boolean)
                If Not Value = Me._UseMatch Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "UseMatch", Value, Me._UseMatch, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._UseMatch = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("ExpandAll")> Public Property ExpandAll() As Boolean
            Get
                Return Me._ExpandAll
            End Get
            Set(ByVal Value As Boolean)
                If Not Value = Me._ExpandAll Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ExpandAll", Value, Me._ExpandAll, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._ExpandAll = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The IsMaster setter compares integers, so changing 1 to 2 counts as a change and marks
        ''' the record dirty even though both values are non-zero.
        ''' </summary>
        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("IsMaster")> Public Property IsMaster() As Integer
            Get
                Return Me._IsMaster
            End Get
            Set(ByVal Value As Integer)
                If Not Value = Me._IsMaster Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "IsMaster", Value, Me._IsMaster, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._IsMaster = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Nothing here stamps the current time; callers must set LastUpdated themselves.
        ''' </summary>
        <Description("The last time the record was updated")> _
        <System.Xml.Serialization.XmlAttributeAttribute("LastUpdated")> Public Property LastUpdated() As DateTime
            Get
                Return Me._LastUpdated
            End Get
            Set(ByVal Value As DateTime)
                If Not Value = Me._LastUpdated Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "LastUpdated", Value, Me._LastUpdated, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._LastUpdated = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("Internal")> Public Property Internal() As Boolean
            Get
                Return Me._Internal
            End Get
            Set(ByVal Value As Boolean)
                If Not Value = Me._Internal Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Internal", Value, Me._Internal, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._Internal = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The XML attribute, the event name and the bag key all spell tabid in lower case. A
        ''' change of case here would not match serialized data or the bag's spec names.
        ''' </summary>
        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("tabid")> Public Property tabid() As Integer
            Get
                Return Me._tabid
            End Get
            Set(ByVal Value As Integer)
                If Not Value = Me._tabid Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "tabid", Value, Me._tabid, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._tabid = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("elid")> Public Property elid() As Integer
            Get
                Return Me._elid
            End Get
            Set(ByVal Value As Integer)
                If Not Value = Me._elid Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "elid", Value, Me._elid, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._elid = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' NodePortalID is set independently of PortalID; setting one never touches the other or
        ''' raises an event for it.
        ''' </summary>
        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("NodePortalID")> Public Property NodePortalID() As Integer
            Get
                Return Me._NodePortalID
            End Get
            Set(ByVal Value As Integer)
                If Not Value = Me._NodePortalID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "NodePortalID", Value, Me._NodePortalID, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._NodePortalID = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' UsersID uses a PropertyUserSpec in both bag builders and is read through
        ''' RawValue.ToInt32, the same treatment CreatedByUsersID gets.
        ''' </summary>
        <Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("UsersID")> Public Property UsersID() As Integer
            Get
                Return Me._UsersID
            End Get
            Set(ByVal Value As Integer)
                If Not Value = Me._UsersID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "UsersID", Value, Me._UsersID, cancel)
                    If Not cancel Then
                        _IsDirty = True
						Me._UsersID = Value
					    Validate()
                    End If
                End If
            End Set
        End Property

#End Region

#Region " Hydration "

        ''' <summary>
        ''' Returns a one-table data set with a row for this record, or for each item of objTreeBar.
        ''' Returns Nothing on any failure.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objTreeBar() As TreeBar = Nothing) As DataSet
            ' Everything below runs inside the Try, so a failure in any row assignment or Rows.Add
            ' goes to the same handler and the partly built data set is dropped.
            Try
                ' dsTreeBar starts as Nothing and is assigned by CreateDataset through its ByRef
                ' parameter.
                Dim dsTreeBar As DataSet
                Dim drTreeBar As DataRow

                ' When CreateDataset returns False it has already reported its own error, so this
                ' method falls through to Return Nothing without a second report.
                If CreateDataset(dsTreeBar) Then
                    ' An empty array is not Nothing. Passing one builds a data set whose table has
                    ' no rows, rather than a row for this instance.
                    If objTreeBar Is Nothing Then
                        ' With no array, a single row is built from this instance's fields; the
                        ' array branch reads the same values through the public getters.
                        drTreeBar = dsTreeBar.Tables("TreeBar").NewRow()
                        ' Fields are read directly rather than through the getters; the values are
                        ' the same and no property code runs.
                        drTreeBar("IDTreeBar") = Me._IDTreeBar
                        drTreeBar("CreatedByUsersID") = Me._CreatedByUsersID
                        drTreeBar("CreatedDate") = Me._CreatedDate
                        drTreeBar("Title") = Me._Title
                        drTreeBar("cssClass") = Me._cssClass
                        drTreeBar("StartItemID") = Me._StartItemID
                        drTreeBar("Filter") = Me._Filter
                        drTreeBar("PortalID") = Me._PortalID
                        drTreeBar("NodeIcon") = Me._NodeIcon
                        drTreeBar("NodeClose") = Me._NodeClose
                        drTreeBar("NodeOpen") = Me._NodeOpen
                        drTreeBar("NodePlus") = Me._NodePlus
                        drTreeBar("NodeMinus") = Me._NodeMinus
                        drTreeBar("NodeSpace") = Me._NodeSpace
                        drTreeBar("NodeLinkSpace") = Me._NodeLinkSpace
                        drTreeBar("Sort") = Me._Sort
                        drTreeBar("Release") = Me._Release
                        drTreeBar("tWidth") = Me._tWidth
                        drTreeBar("KeyValue") = Me._KeyValue
                        drTreeBar("CommonURL") = Me._CommonURL
                        drTreeBar("ShowTitle") = Me._ShowTitle
                        drTreeBar("ShowFilter") = Me._ShowFilter
                        drTreeBar("TreeType") = Me._TreeType
                        drTreeBar("AppendVars") = Me._AppendVars
                        drTreeBar("UseMatch") = Me._UseMatch
                        drTreeBar("ExpandAll") = Me._ExpandAll
                        drTreeBar("IsMaster") = Me._IsMaster
                        drTreeBar("LastUpdated") = Me._LastUpdated
                        drTreeBar("Internal") = Me._Internal
                        drTreeBar("tabid") = Me._tabid
                        drTreeBar("elid") = Me._elid
                        drTreeBar("NodePortalID") = Me._NodePortalID
                        ' Every column defined in CreateDataset receives a value here, so no
                        ' column of this row is left at its default.
                        drTreeBar("UsersID") = Me._UsersID
                        ' Rows.Add leaves each row in the Added state, and the primary key on
                        ' IDTreeBar makes a second item with the same ID throw, which ends the
                        ' conversion with Nothing.
                        dsTreeBar.Tables("TreeBar").Rows.Add(drTreeBar)
                    Else
                        ' Array elements are read through their public getters, which only return
                        ' field values and raise nothing.
                        Dim objItem As TreeBar
                        ' Only the array's items become rows; this instance's own values are not
                        ' added. A Nothing element throws and ends the whole conversion.
                        For Each objItem In objTreeBar
                            ' NewRow takes its schema from the TreeBar table, so each item fills
                            ' the same 33 columns as the single-record branch.
                            drTreeBar = dsTreeBar.Tables("TreeBar").NewRow()
                            ' The key column is filled from ID, which reads the same field as
                            ' IDTreeBar. Items keep their array order as table row order, so
                            ' FromDataSet on the result returns an array in the same order.
                            drTreeBar("IDTreeBar") = objItem.ID
                            drTreeBar("CreatedByUsersID") = objItem.CreatedByUsersID
                            drTreeBar("CreatedDate") = objItem.CreatedDate
                            drTreeBar("Title") = objItem.Title
                            drTreeBar("cssClass") = objItem.cssClass
                            drTreeBar("StartItemID") = objItem.StartItemID
                            drTreeBar("Filter") = objItem.Filter
                            drTreeBar("PortalID") = objItem.PortalID
                            drTreeBar("NodeIcon") = objItem.NodeIcon
                            drTreeBar("NodeClose") = objItem.NodeClose
                            drTreeBar("NodeOpen") = objItem.NodeOpen
                            drTreeBar("NodePlus") = objItem.NodePlus
                            drTreeBar("NodeMinus") = objItem.NodeMinus
                            drTreeBar("NodeSpace") = objItem.NodeSpace
                            drTreeBar("NodeLinkSpace") = objItem.NodeLinkSpace
                            drTreeBar("Sort") = objItem.Sort
                            drTreeBar("Release") = objItem.Release
                            drTreeBar("tWidth") = objItem.tWidth
                            drTreeBar("KeyValue") = objItem.KeyValue
                            drTreeBar("CommonURL") = objItem.CommonURL
                            drTreeBar("ShowTitle") = objItem.ShowTitle
                            drTreeBar("ShowFilter") = objItem.ShowFilter
                            drTreeBar("TreeType") = objItem.TreeType
                            drTreeBar("AppendVars") = objItem.AppendVars
                            drTreeBar("UseMatch") = objItem.UseMatch
                            drTreeBar("ExpandAll") = objItem.ExpandAll
                            drTreeBar("IsMaster") = objItem.IsMaster
                            drTreeBar("LastUpdated") = objItem.LastUpdated
                            drTreeBar("Internal") = objItem.Internal
                            drTreeBar("tabid") = objItem.tabid
                            drTreeBar("elid") = objItem.elid
                            drTreeBar("NodePortalID") = objItem.NodePortalID
                            drTreeBar("UsersID") = objItem.UsersID
                            ' Rows are added one per element inside the loop. An exception partway
                            ' leaves the earlier rows in a data set that is then discarded, so
                            ' there is never a partial result.
                            dsTreeBar.Tables("TreeBar").Rows.Add(drTreeBar)
                        Next
                    End If
                    ' The data set is returned only when every row was added without error.
                    Return dsTreeBar
                End If
            Catch ex As Exception
                ' Errors are either passed to RaiseError or published and swallowed, depending on
                ' ThrowErrors.
                If ThrowErrors Then
                    ' RaiseError receives this instance as the source even in array mode, where
                    ' the failing row came from another record.
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            ' Reached when CreateDataset fails, or when an exception was published, or when
            ' RaiseError returns without throwing.
            Return Nothing
        End Function

        ''' <summary>
        ''' Loads the first row into this instance, or every row into a new objTreeBar array.
        ''' Returns False for no data set, no rows or any failure.
        ''' </summary>
        Public Function FromDataSet(ByRef dsTreeBar As DataSet, Optional ByRef objTreeBar() As TreeBar = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            ' A Nothing data set returns before the Try, so the caller's objTreeBar array is left
            ' untouched, unlike the zero-row case below, which clears it.
            If dsTreeBar Is Nothing Then
                Return False
            End If

            ' bOK becomes False only when the view has no rows or an exception is caught.
            Dim bOK As Boolean = True
            Try
                Dim iRows As Integer
                Dim iItem As Integer
                ' Rows are read through DataRowView so that the view that was counted is the one
                ' indexed, and both skip deleted rows the same way.
                Dim drTreeBar As DataRowView
                ' A DataView with no filter uses the default row-state filter, so deleted rows are
                ' not counted or loaded; row order follows the table because no Sort is set.
                Dim view As New DataView(dsTreeBar.Tables(TableIndex))

                ' With three table rows of which one is deleted, Count is 2, and an array load
                ' produces exactly two records.
                iRows = view.Count
                If iRows > 0 Then
                    ' iItem is the next array slot to fill and is used only in the array branch.
                    iItem = 0
                    ' With no array, only the first row of the view is loaded into this instance;
                    ' further rows are ignored and no change events or dirty flag are raised.
                    If objTreeBar Is Nothing Then
                        ' Index 0 is the first non-deleted row in table order.
                        drTreeBar = view.Item(0)
                        ' A DBNull in any column makes its CType throw, and the fields already
                        ' assigned above it keep their new values, so a failed load can leave this
                        ' instance half overwritten.
                        Me._IDTreeBar = CType(drTreeBar("IDTreeBar"), Integer)
                        ' CType on a boxed value uses the VB conversion rules. If this column held
                        ' a Double 2.5 it would load as 2 under banker's rounding, and the text
                        ' "7" loads as 7, while text that is not a number throws.
                        Me._CreatedByUsersID = CType(drTreeBar("CreatedByUsersID"), Integer)
                        Me._CreatedDate = CType(drTreeBar("CreatedDate"), DateTime)
                        ' A String cast of a non-string value turns it into text, so an integer 5
                        ' in this column would load as "5".
                        Me._Title = CType(drTreeBar("Title"), String)
                        Me._cssClass = CType(drTreeBar("cssClass"), String)
                        Me._StartItemID = CType(drTreeBar("StartItemID"), Integer)
                        Me._Filter = CType(drTreeBar("Filter"), Integer)
                        Me._PortalID = CType(drTreeBar("PortalID"), Integer)
                        Me._NodeIcon = CType(drTreeBar("NodeIcon"), String)
                        Me._NodeClose = CType(drTreeBar("NodeClose"), String)
                        Me._NodeOpen = CType(drTreeBar("NodeOpen"), String)
                        Me._NodePlus = CType(drTreeBar("NodePlus"), String)
                        Me._NodeMinus = CType(drTreeBar("NodeMinus"), String)
                        Me._NodeSpace = CType(drTreeBar("NodeSpace"), String)
                        Me._NodeLinkSpace = CType(drTreeBar("NodeLinkSpace"), String)
                        Me._Sort = CType(drTreeBar("Sort"), Integer)
                        Me._Release = CType(drTreeBar("Release"), Integer)
                        Me._tWidth = CType(drTreeBar("tWidth"), String)
                        Me._KeyValue = CType(drTreeBar("KeyValue"), String)
                        Me._CommonURL = CType(drTreeBar("CommonURL"), String)
                        ' A Boolean cast of a number treats any non-zero value as True, so 1 and
                        ' -1 both load as True and 0 as False.
                        Me._ShowTitle = CType(drTreeBar("ShowTitle"), Boolean)
                        Me._ShowFilter = CType(drTreeBar("ShowFilter"), Boolean)
                        Me._TreeType = CType(drTreeBar("TreeType"), Integer)
                        Me._AppendVars = CType(drTreeBar("AppendVars"), String)
                        Me._UseMatch = CType(drTreeBar("UseMatch"), Boolean)
                        Me._ExpandAll = CType(drTreeBar("ExpandAll"), Boolean)
                        Me._IsMaster = CType(drTreeBar("IsMaster"), Integer)
                        ' LastUpdated is taken from the row, replacing the construction-time
                        ' default; nothing here stamps a new time on load.
                        Me._LastUpdated = CType(drTreeBar("LastUpdated"), DateTime)
                        Me._Internal = CType(drTreeBar("Internal"), Boolean)
                        Me._tabid = CType(drTreeBar("tabid"), Integer)
                        Me._elid = CType(drTreeBar("elid"), Integer)
                        Me._NodePortalID = CType(drTreeBar("NodePortalID"), Integer)
                        ' This is the last assignment in the branch. The dirty flag keeps whatever
                        ' value it had before the load, so a record edited earlier still counts as
                        ' dirty after reloading.
                        Me._UsersID = CType(drTreeBar("UsersID"), Integer)
                    Else
                        ' ReDim without Preserve discards whatever array the caller passed in;
                        ' three rows give indexes 0 to 2.
                        ReDim objTreeBar(iRows - 1)
                        ' For Each over a DataView yields DataRowView items in view order, so slot
                        ' 0 receives the first visible row and slot iRows - 1 the last.
                        For Each drTreeBar In view
                            ' Each element is built with the default constructor, so it starts
                            ' with no cache attached even if this instance has one.
                            objTreeBar(iItem) = New TreeBar()
                            ' Fill writes fields directly, so the new items raise no change events
                            ' and start with their dirty flag untouched.
                            objTreeBar(iItem).Fill(CType(drTreeBar("IDTreeBar"), Integer), CType(drTreeBar("CreatedByUsersID"), Integer), CType(drTreeBar("CreatedDate"), DateTime), CType(drTreeBar("Title"), String), CType(drTreeBar("cssClass"), String), CType(drTreeBar("StartItemID"), Integer), CType(drTreeBar("Filter"), Integer), CType(drTreeBar("PortalID"), Integer), CType(drTreeBar("NodeIcon"), String), CType(drTreeBar("NodeClose"), String), CType(drTreeBar("NodeOpen"), String), CType(drTreeBar("NodePlus"), String), CType(drTreeBar("NodeMinus"), String), CType(drTreeBar("NodeSpace"), String), CType(drTreeBar("NodeLinkSpace"), String), CType(drTreeBar("Sort"), Integer), CType(drTreeBar("Release"), Integer), CType(drTreeBar("tWidth"), String), CType(drTreeBar("KeyValue"), String), CType(drTreeBar("CommonURL"), String), CType(drTreeBar("ShowTitle"), Boolean), CType(drTreeBar("ShowFilter"), Boolean), CType(drTreeBar("TreeType"), Integer), CType(drTreeBar("AppendVars"), String), CType(drTreeBar("UseMatch"), Boolean), CType(drTreeBar("ExpandAll"), Boolean), CType(drTreeBar("IsMaster"), Integer), CType(drTreeBar("LastUpdated"), DateTime), CType(drTreeBar("Internal"), Boolean), CType(drTreeBar("tabid"), Integer), CType(drTreeBar("elid"), Integer), CType(drTreeBar("NodePortalID"), Integer), CType(drTreeBar("UsersID"), Integer))
                            ' iItem advances only after Fill returns. If a row throws, iItem still
                            ' points at the slot that stays Nothing.
                            iItem += 1
                        Next
                    End If
                Else
                    ' With zero rows the caller's array is set to Nothing even in single-record
                    ' mode, False is returned, and this instance is left as it was.
                    objTreeBar = Nothing
                    bOK = False
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    ' As in ToDataSet, RaiseError gets this instance as the source, even when the
                    ' failing row was being loaded into a new array element.
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Reached for a DBNull, a missing column or a TableIndex with no table; in array
                ' mode the elements after the failing row stay Nothing.
                bOK = False
            End Try
            ' True means at least one row was loaded and no exception was caught.
            Return bOK
        End Function

        ''' <summary>
        ''' Builds the one-table schema that ToDataSet fills. The column names must match the string
        ''' keys used by FromDataSet, the bag methods and LoadProperties, or lookups by name will
        ''' throw.
        ''' </summary>
        Public Function CreateDataset(ByRef dsTreeBar As DataSet) As Boolean
            ' bOK becomes False only in the Catch, so a schema built without error always returns
            ' True.
            Dim bOK As Boolean = True
            Try
                ' A new DataSet is always assigned to the ByRef argument first, replacing whatever
                ' object the caller's variable held.
                dsTreeBar = New DataSet()
                ' ToDataSet looks the table up by the name "TreeBar", while FromDataSet and the
                ' bag methods pick a table by TableIndex. A data set from elsewhere works with
                ' those methods only if its columns carry these same names.
                Dim dtTreeBar As DataTable = dsTreeBar.Tables.Add("TreeBar")
                ' The key column is kept in pkColumn so it can become the primary key once all
                ' columns are in place.
                Dim pkColumn As DataColumn = dtTreeBar.Columns.Add("IDTreeBar", GetType(System.Int32))
                dtTreeBar.Columns.Add("CreatedByUsersID", GetType(System.Int32))
                ' DateTime columns match the DateTime fields, so ToDataSet stores CreatedDate and
                ' LastUpdated without conversion.
                dtTreeBar.Columns.Add("CreatedDate", GetType(System.DateTime))
                ' No MaxLength is set on any string column, so the data set itself accepts text of
                ' any length, whatever numbers the editable text specs carry.
                dtTreeBar.Columns.Add("Title", GetType(System.String))
                dtTreeBar.Columns.Add("cssClass", GetType(System.String))
                dtTreeBar.Columns.Add("StartItemID", GetType(System.Int32))
                dtTreeBar.Columns.Add("Filter", GetType(System.Int32))
                dtTreeBar.Columns.Add("PortalID", GetType(System.Int32))
                dtTreeBar.Columns.Add("NodeIcon", GetType(System.String))
                dtTreeBar.Columns.Add("NodeClose", GetType(System.String))
                dtTreeBar.Columns.Add("NodeOpen", GetType(System.String))
                dtTreeBar.Columns.Add("NodePlus", GetType(System.String))
                dtTreeBar.Columns.Add("NodeMinus", GetType(System.String))
                dtTreeBar.Columns.Add("NodeSpace", GetType(System.String))
                dtTreeBar.Columns.Add("NodeLinkSpace", GetType(System.String))
                dtTreeBar.Columns.Add("Sort", GetType(System.Int32))
                dtTreeBar.Columns.Add("Release", GetType(System.Int32))
                dtTreeBar.Columns.Add("tWidth", GetType(System.String))
                dtTreeBar.Columns.Add("KeyValue", GetType(System.String))
                dtTreeBar.Columns.Add("CommonURL", GetType(System.String))
                ' The Boolean columns match the four Boolean fields and Internal. IsMaster further
                ' down is an Int32 column, not one of these.
                dtTreeBar.Columns.Add("ShowTitle", GetType(System.Boolean))
                dtTreeBar.Columns.Add("ShowFilter", GetType(System.Boolean))
                dtTreeBar.Columns.Add("TreeType", GetType(System.Int32))
                dtTreeBar.Columns.Add("AppendVars", GetType(System.String))
                dtTreeBar.Columns.Add("UseMatch", GetType(System.Boolean))
                dtTreeBar.Columns.Add("ExpandAll", GetType(System.Boolean))
                dtTreeBar.Columns.Add("IsMaster", GetType(System.Int32))
                dtTreeBar.Columns.Add("LastUpdated", GetType(System.DateTime))
                dtTreeBar.Columns.Add("Internal", GetType(System.Boolean))
                dtTreeBar.Columns.Add("tabid", GetType(System.Int32))
                dtTreeBar.Columns.Add("elid", GetType(System.Int32))
                dtTreeBar.Columns.Add("NodePortalID", GetType(System.Int32))
                dtTreeBar.Columns.Add("UsersID", GetType(System.Int32))

                ' Setting the primary key makes IDTreeBar unique and non-null, so every data set
                ' built here rejects duplicate or missing IDs.
                dtTreeBar.PrimaryKey = New DataColumn() {pkColumn}
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Setting bOK here is how CreateDataset reports failure to ToDataSet, which then
                ' returns Nothing.
                bOK = False
            End Try
            ' On False, the ByRef data set may already hold a table with only some of its columns,
            ' because the DataSet was assigned before the failing step.
            Return bOK
        End Function

		''' <summary>
		''' Builds an editable bag holding either this record or objTreeBar.
		''' </summary>
		Public Function ToPropertyBag(Optional ByRef objTreeBar As TreeBar = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag
			Try
			    ' The function's own return variable is passed ByRef, so CreatePropertyBag writes
			    ' the new bag straight into the result.
			    If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
			    	' CreatePropertyBag has already reported its failure, so this returns Nothing
			    	' without a second report.
			    	Return Nothing
			    End If
			    ' With no argument this instance's fields are used; otherwise the values are read
			    ' from objTreeBar's getters.
			    If objTreeBar Is Nothing Then
				    ' Each InitializeValues call sets one spec by the name CreatePropertyBag used.
				    ' All 33 names are covered here, so every spec in the bag starts with a value.
				    ToPropertyBag.Properties("IDTreeBar").InitializeValues(Me._IDTreeBar)
				    ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(Me._CreatedByUsersID)
				    ToPropertyBag.Properties("CreatedDate").InitializeValues(Me._CreatedDate)
				    ToPropertyBag.Properties("Title").InitializeValues(Me._Title)
				    ToPropertyBag.Properties("cssClass").InitializeValues(Me._cssClass)
				    ToPropertyBag.Properties("StartItemID").InitializeValues(Me._StartItemID)
				    ToPropertyBag.Properties("Filter").InitializeValues(Me._Filter)
				    ToPropertyBag.Properties("PortalID").InitializeValues(Me._PortalID)
				    ToPropertyBag.Properties("NodeIcon").InitializeValues(Me._NodeIcon)
				    ToPropertyBag.Properties("NodeClose").InitializeValues(Me._NodeClose)
				    ToPropertyBag.Properties("NodeOpen").InitializeValues(Me._NodeOpen)
				    ToPropertyBag.Properties("NodePlus").InitializeValues(Me._NodePlus)
				    ToPropertyBag.Properties("NodeMinus").InitializeValues(Me._NodeMinus)
				    ToPropertyBag.Properties("NodeSpace").InitializeValues(Me._NodeSpace)
				    ToPropertyBag.Properties("NodeLinkSpace").InitializeValues(Me._NodeLinkSpace)
				    ToPropertyBag.Properties("Sort").InitializeValues(Me._Sort)
				    ToPropertyBag.Properties("Release").InitializeValues(Me._Release)
				    ToPropertyBag.Properties("tWidth").InitializeValues(Me._tWidth)
				    ToPropertyBag.Properties("KeyValue").InitializeValues(Me._KeyValue)
				    ToPropertyBag.Properties("CommonURL").InitializeValues(Me._CommonURL)
				    ToPropertyBag.Properties("ShowTitle").InitializeValues(Me._ShowTitle)
				    ToPropertyBag.Properties("ShowFilter").InitializeValues(Me._ShowFilter)
				    ToPropertyBag.Properties("TreeType").InitializeValues(Me._TreeType)
				    ToPropertyBag.Properties("AppendVars").InitializeValues(Me._AppendVars)
				    ToPropertyBag.Properties("UseMatch").InitializeValues(Me._UseMatch)
				    ToPropertyBag.Properties("ExpandAll").InitializeValues(Me._ExpandAll)
				    ToPropertyBag.Properties("IsMaster").InitializeValues(Me._IsMaster)
				    ToPropertyBag.Properties("LastUpdated").InitializeValues(Me._LastUpdated)
				    ToPropertyBag.Properties("Internal").InitializeValues(Me._Internal)
				    ToPropertyBag.Properties("tabid").InitializeValues(Me._tabid)
				    ToPropertyBag.Properties("elid").InitializeValues(Me._elid)
				    ToPropertyBag.Properties("NodePortalID").InitializeValues(Me._NodePortalID)
				    ToPropertyBag.Properties("UsersID").InitializeValues(Me._UsersID)
			    Else
				    ' objTreeBar is ByRef but never reassigned, so the caller's reference is
				    ' unchanged and only its getters are read.
				    ToPropertyBag.Properties("IDTreeBar").InitializeValues(objTreeBar.IDTreeBar)
				    ' The plain integer goes into the PropertyUserSpec built for this field, just
				    ' as for the PropertySpec fields.
				    ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(objTreeBar.CreatedByUsersID)
				    ToPropertyBag.Properties("CreatedDate").InitializeValues(objTreeBar.CreatedDate)
				    ToPropertyBag.Properties("Title").InitializeValues(objTreeBar.Title)
				    ToPropertyBag.Properties("cssClass").InitializeValues(objTreeBar.cssClass)
				    ToPropertyBag.Properties("StartItemID").InitializeValues(objTreeBar.StartItemID)
				    ToPropertyBag.Properties("Filter").InitializeValues(objTreeBar.Filter)
				    ToPropertyBag.Properties("PortalID").InitializeValues(objTreeBar.PortalID)
				    ToPropertyBag.Properties("NodeIcon").InitializeValues(objTreeBar.NodeIcon)
				    ToPropertyBag.Properties("NodeClose").InitializeValues(objTreeBar.NodeClose)
				    ToPropertyBag.Properties("NodeOpen").InitializeValues(objTreeBar.NodeOpen)
				    ToPropertyBag.Properties("NodePlus").InitializeValues(objTreeBar.NodePlus)
				    ToPropertyBag.Properties("NodeMinus").InitializeValues(objTreeBar.NodeMinus)
				    ToPropertyBag.Properties("NodeSpace").InitializeValues(objTreeBar.NodeSpace)
				    ToPropertyBag.Properties("NodeLinkSpace").InitializeValues(objTreeBar.NodeLinkSpace)
				    ToPropertyBag.Properties("Sort").InitializeValues(objTreeBar.Sort)
				    ToPropertyBag.Properties("Release").InitializeValues(objTreeBar.Release)
				    ToPropertyBag.Properties("tWidth").InitializeValues(objTreeBar.tWidth)
				    ToPropertyBag.Properties("KeyValue").InitializeValues(objTreeBar.KeyValue)
				    ToPropertyBag.Properties("CommonURL").InitializeValues(objTreeBar.CommonURL)
				    ToPropertyBag.Properties("ShowTitle").InitializeValues(objTreeBar.ShowTitle)
				    ToPropertyBag.Properties("ShowFilter").InitializeValues(objTreeBar.ShowFilter)
				    ToPropertyBag.Properties("TreeType").InitializeValues(objTreeBar.TreeType)
				    ToPropertyBag.Properties("AppendVars").InitializeValues(objTreeBar.AppendVars)
				    ToPropertyBag.Properties("UseMatch").InitializeValues(objTreeBar.UseMatch)
				    ToPropertyBag.Properties("ExpandAll").InitializeValues(objTreeBar.ExpandAll)
				    ToPropertyBag.Properties("IsMaster").InitializeValues(objTreeBar.IsMaster)
				    ToPropertyBag.Properties("LastUpdated").InitializeValues(objTreeBar.LastUpdated)
				    ToPropertyBag.Properties("Internal").InitializeValues(objTreeBar.Internal)
				    ToPropertyBag.Properties("tabid").InitializeValues(objTreeBar.tabid)
				    ToPropertyBag.Properties("elid").InitializeValues(objTreeBar.elid)
				    ToPropertyBag.Properties("NodePortalID").InitializeValues(objTreeBar.NodePortalID)
				    ToPropertyBag.Properties("UsersID").InitializeValues(objTreeBar.UsersID)
			    End If
			Catch ex As Exception
			    If ThrowErrors Then
			    	RaiseError(Me, ex)
			    Else
			    	ExceptionManager.Publish(ex)
			    End If
			    ' Callers see Nothing for any failure, including a missing spec name.
			    ToPropertyBag = Nothing
			End Try
		End Function

		''' <summary>
		''' Builds an editable bag from one row of a table. Any failure returns Nothing.
		''' </summary>
		Public Function ToPropertyBag(ByRef dsTreeBar As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag
			If dsTreeBar Is Nothing Then
			    ' With no data set, the bag has every spec but no values and keeps IDTreeBar as
			    ' its default property.
			    CreatePropertyBag(ToPropertyBag, Nothing, Nothing)
			    ' Exit Function returns whatever CreatePropertyBag left in the result, which is
			    ' Nothing if building the bag failed. DefaultProperty and DisplayProperty are
			    ' ignored on this path.
			    Exit Function
			End If

			Dim bOK As Boolean = True
			Try
			    Dim drTreeBar As DataRowView
			    If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
			    	Return Nothing
			    End If
			    ' A TableIndex with no table throws here, and the method returns Nothing rather
			    ' than the empty bag given for a Nothing data set.
			    Dim view As New DataView(dsTreeBar.Tables(TableIndex))

			    ' If RowIndex is past the last row, the bag is still returned but without values;
			    ' a negative RowIndex throws and gives Nothing.
			    If view.Count > RowIndex Then
			    	' RowIndex counts visible rows only. After deleting the first of three rows,
			    	' RowIndex 1 selects the third table row.
			    	drTreeBar = view.Item(RowIndex)
				    ' Values are passed as they come from the row, DBNull included; nothing is
				    ' cast here, unlike FromDataSet.
				    ToPropertyBag.Properties("IDTreeBar").InitializeValues(drTreeBar("IDTreeBar"))
				    ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(drTreeBar("CreatedByUsersID"))
				    ToPropertyBag.Properties("CreatedDate").InitializeValues(drTreeBar("CreatedDate"))
				    ToPropertyBag.Properties("Title").InitializeValues(drTreeBar("Title"))
				    ToPropertyBag.Properties("cssClass").InitializeValues(drTreeBar("cssClass"))
				    ToPropertyBag.Properties("StartItemID").InitializeValues(drTreeBar("StartItemID"))
				    ToPropertyBag.Properties("Filter").InitializeValues(drTreeBar("Filter"))
				    ToPropertyBag.Properties("PortalID").InitializeValues(drTreeBar("PortalID"))
				    ToPropertyBag.Properties("NodeIcon").InitializeValues(drTreeBar("NodeIcon"))
				    ToPropertyBag.Properties("NodeClose").InitializeValues(drTreeBar("NodeClose"))
				    ToPropertyBag.Properties("NodeOpen").InitializeValues(drTreeBar("NodeOpen"))
				    ToPropertyBag.Properties("NodePlus").InitializeValues(drTreeBar("NodePlus"))
				    ToPropertyBag.Properties("NodeMinus").InitializeValues(drTreeBar("NodeMinus"))
				    ToPropertyBag.Properties("NodeSpace").InitializeValues(drTreeBar("NodeSpace"))
				    ToPropertyBag.Properties("NodeLinkSpace").InitializeValues(drTreeBar("NodeLinkSpace"))
				    ToPropertyBag.Properties("Sort").InitializeValues(drTreeBar("Sort"))
				    ToPropertyBag.Properties("Release").InitializeValues(drTreeBar("Release"))
				    ToPropertyBag.Properties("tWidth").InitializeValues(drTreeBar("tWidth"))
				    ToPropertyBag.Properties("KeyValue").InitializeValues(drTreeBar("KeyValue"))
				    ToPropertyBag.Properties("CommonURL").InitializeValues(drTreeBar("CommonURL"))
				    ToPropertyBag.Properties("ShowTitle").InitializeValues(drTreeBar("ShowTitle"))
				    ToPropertyBag.Properties("ShowFilter").InitializeValues(drTreeBar("ShowFilter"))
				    ToPropertyBag.Properties("TreeType").InitializeValues(drTreeBar("TreeType"))
				    ToPropertyBag.Properties("AppendVars").InitializeValues(drTreeBar("AppendVars"))
				    ToPropertyBag.Properties("UseMatch").InitializeValues(drTreeBar("UseMatch"))
				    ToPropertyBag.Properties("ExpandAll").InitializeValues(drTreeBar("ExpandAll"))
				    ToPropertyBag.Properties("IsMaster").InitializeValues(drTreeBar("IsMaster"))
				    ToPropertyBag.Properties("LastUpdated").InitializeValues(drTreeBar("LastUpdated"))
				    ToPropertyBag.Properties("Internal").InitializeValues(drTreeBar("Internal"))
				    ToPropertyBag.Properties("tabid").InitializeValues(drTreeBar("tabid"))
				    ToPropertyBag.Properties("elid").InitializeValues(drTreeBar("elid"))
				    ToPropertyBag.Properties("NodePortalID").InitializeValues(drTreeBar("NodePortalID"))
				    ToPropertyBag.Properties("UsersID").InitializeValues(drTreeBar("UsersID"))
			    End If
			Catch ex As Exception
			    If ThrowErrors Then
			    	RaiseError(Me, ex)
			    Else
			    	ExceptionManager.Publish(ex)
			    End If
			    ' The result is cleared so a half-filled bag is never returned.
			    ToPropertyBag = Nothing
			End Try

		End Function

		''' <summary>
		''' Same as the data set overload of ToPropertyBag, but the bag comes from CreatePreviewBag
		''' and is read-only.
		''' </summary>
		Public Function ToPreviewBag(ByRef dsTreeBar As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag
			' With no data set, the preview bag is still built and marked read-only, with
			' IDTreeBar as its default property because Nothing is passed for it.
			If dsTreeBar Is Nothing Then
			    CreatePreviewBag(ToPreviewBag, True, Nothing, Nothing)
			    Exit Function
			End If

			Dim bOK As Boolean = True
			Try
			    Dim drTreeBar As DataRowView
			    ' The read-only flag is always True here; this method has no parameter for
			    ' building an editable preview bag.
			    If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
			    	Return Nothing
			    End If
			    ' A missing table throws inside the Try and gives Nothing, as does a negative
			    ' RowIndex at the indexing step below.
			    Dim view As New DataView(dsTreeBar.Tables(TableIndex))

			    ' The count uses the same default row-state filter as the editable overload, so a
			    ' given RowIndex selects the same row in both.
			    If view.Count > RowIndex Then
			    	drTreeBar = view.Item(RowIndex)
				    ' Values pass through uncast, so a DBNull cell reaches the read-only spec as
				    ' is.
				    ToPreviewBag.Properties("IDTreeBar").InitializeValues(drTreeBar("IDTreeBar"))
				    ToPreviewBag.Properties("CreatedByUsersID").InitializeValues(drTreeBar("CreatedByUsersID"))
				    ToPreviewBag.Properties("CreatedDate").InitializeValues(drTreeBar("CreatedDate"))
				    ToPreviewBag.Properties("Title").InitializeValues(drTreeBar("Title"))
				    ToPreviewBag.Properties("cssClass").InitializeValues(drTreeBar("cssClass"))
				    ToPreviewBag.Properties("StartItemID").InitializeValues(drTreeBar("StartItemID"))
				    ToPreviewBag.Properties("Filter").InitializeValues(drTreeBar("Filter"))
				    ToPreviewBag.Properties("PortalID").InitializeValues(drTreeBar("PortalID"))
				    ToPreviewBag.Properties("NodeIcon").InitializeValues(drTreeBar("NodeIcon"))
				    ToPreviewBag.Properties("NodeClose").InitializeValues(drTreeBar("NodeClose"))
				    ToPreviewBag.Properties("NodeOpen").InitializeValues(drTreeBar("NodeOpen"))
				    ToPreviewBag.Properties("NodePlus").InitializeValues(drTreeBar("NodePlus"))
				    ToPreviewBag.Properties("NodeMinus").InitializeValues(drTreeBar("NodeMinus"))
				    ToPreviewBag.Properties("NodeSpace").InitializeValues(drTreeBar("NodeSpace"))
				    ToPreviewBag.Properties("NodeLinkSpace").InitializeValues(drTreeBar("NodeLinkSpace"))
				    ToPreviewBag.Properties("Sort").InitializeValues(drTreeBar("Sort"))
				    ToPreviewBag.Properties("Release").InitializeValues(drTreeBar("Release"))
				    ToPreviewBag.Properties("tWidth").InitializeValues(drTreeBar("tWidth"))
				    ToPreviewBag.Properties("KeyValue").InitializeValues(drTreeBar("KeyValue"))
				    ToPreviewBag.Properties("CommonURL").InitializeValues(drTreeBar("CommonURL"))
				    ToPreviewBag.Properties("ShowTitle").InitializeValues(drTreeBar("ShowTitle"))
				    ToPreviewBag.Properties("ShowFilter").InitializeValues(drTreeBar("ShowFilter"))
				    ToPreviewBag.Properties("TreeType").InitializeValues(drTreeBar("TreeType"))
				    ToPreviewBag.Properties("AppendVars").InitializeValues(drTreeBar("AppendVars"))
				    ToPreviewBag.Properties("UseMatch").InitializeValues(drTreeBar("UseMatch"))
				    ToPreviewBag.Properties("ExpandAll").InitializeValues(drTreeBar("ExpandAll"))
				    ToPreviewBag.Properties("IsMaster").InitializeValues(drTreeBar("IsMaster"))
				    ToPreviewBag.Properties("LastUpdated").InitializeValues(drTreeBar("LastUpdated"))
				    ToPreviewBag.Properties("Internal").InitializeValues(drTreeBar("Internal"))
				    ToPreviewBag.Properties("tabid").InitializeValues(drTreeBar("tabid"))
				    ToPreviewBag.Properties("elid").InitializeValues(drTreeBar("elid"))
				    ToPreviewBag.Properties("NodePortalID").InitializeValues(drTreeBar("NodePortalID"))
				    ToPreviewBag.Properties("UsersID").InitializeValues(drTreeBar("UsersID"))
			    End If
			Catch ex As Exception
			    If ThrowErrors Then
			    	RaiseError(Me, ex)
			    Else
			    	ExceptionManager.Publish(ex)
			    End If
			    ' As in ToPropertyBag, the bag built before the failure is dropped and Nothing is
			    ' returned.
			    ToPreviewBag = Nothing
			End Try

		End Function

		''' <summary>
		''' Builds one read-only preview bag per non-deleted row of the table. With no data set the
		''' result is an empty Hashtable.
		''' </summary>
		Public Function ToPreviewBags(ByRef dsTreeBar As DataSet, Optional ByVal aHash As Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
		    ' The result is created before any test, so a Nothing data set returns this empty
		    ' table instead of Nothing.
		    ToPreviewBags = New Hashtable()
		    If dsTreeBar Is Nothing Then
		        Exit Function
		    End If
		    Try
		        ' An index with no table throws here and, through the Catch, gives an empty table.
		        Dim view As New DataView(dsTreeBar.Tables(TableIndex))
		        Dim drTreeBar As DataRowView
		        Dim pbItem As Core.Support.PropertyBag
		        ' One bag is built per visible row, so two non-deleted rows give two entries.
		        For Each drTreeBar In view
		            ' pbItem is passed ByRef and replaced on every row, so each entry holds its
		            ' own bag. Reusing one bag would make every key the same object.
		            If CreatePreviewBag(pbItem, True, DefaultProperty, DisplayProperty) Is Nothing Then
		                ' A failure to build the bag returns Nothing here, while other failures
		                ' give an empty Hashtable, so callers must handle both.
		                Return Nothing
		            End If
		            ' Values go in uncast, as in ToPreviewBag, so each bag mirrors its row cell
		            ' for cell.
		            pbItem.Properties("IDTreeBar").InitializeValues(drTreeBar("IDTreeBar"))
		            pbItem.Properties("CreatedByUsersID").InitializeValues(drTreeBar("CreatedByUsersID"))
		            pbItem.Properties("CreatedDate").InitializeValues(drTreeBar("CreatedDate"))
		            pbItem.Properties("Title").InitializeValues(drTreeBar("Title"))
		            pbItem.Properties("cssClass").InitializeValues(drTreeBar("cssClass"))
		            pbItem.Properties("StartItemID").InitializeValues(drTreeBar("StartItemID"))
		            pbItem.Properties("Filter").InitializeValues(drTreeBar("Filter"))
		            pbItem.Properties("PortalID").InitializeValues(drTreeBar("PortalID"))
		            pbItem.Properties("NodeIcon").InitializeValues(drTreeBar("NodeIcon"))
		            pbItem.Properties("NodeClose").InitializeValues(drTreeBar("NodeClose"))
		            pbItem.Properties("NodeOpen").InitializeValues(drTreeBar("NodeOpen"))
		            pbItem.Properties("NodePlus").InitializeValues(drTreeBar("NodePlus"))
		            pbItem.Properties("NodeMinus").InitializeValues(drTreeBar("NodeMinus"))
		            pbItem.Properties("NodeSpace").InitializeValues(drTreeBar("NodeSpace"))
		            pbItem.Properties("NodeLinkSpace").InitializeValues(drTreeBar("NodeLinkSpace"))
		            pbItem.Properties("Sort").InitializeValues(drTreeBar("Sort"))
		            pbItem.Properties("Release").InitializeValues(drTreeBar("Release"))
		            pbItem.Properties("tWidth").InitializeValues(drTreeBar("tWidth"))
		            pbItem.Properties("KeyValue").InitializeValues(drTreeBar("KeyValue"))
		            pbItem.Properties("CommonURL").InitializeValues(drTreeBar("CommonURL"))
		            pbItem.Properties("ShowTitle").InitializeValues(drTreeBar("ShowTitle"))
		            pbItem.Properties("ShowFilter").InitializeValues(drTreeBar("ShowFilter"))
		            pbItem.Properties("TreeType").InitializeValues(drTreeBar("TreeType"))
		            pbItem.Properties("AppendVars").InitializeValues(drTreeBar("AppendVars"))
		            pbItem.Properties("UseMatch").InitializeValues(drTreeBar("UseMatch"))
		            pbItem.Properties("ExpandAll").InitializeValues(drTreeBar("ExpandAll"))
		            pbItem.Properties("IsMaster").InitializeValues(drTreeBar("IsMaster"))
		            pbItem.Properties("LastUpdated").InitializeValues(drTreeBar("LastUpdated"))
		            pbItem.Properties("Internal").InitializeValues(drTreeBar("Internal"))
		            pbItem.Properties("tabid").InitializeValues(drTreeBar("tabid"))
		            pbItem.Properties("elid").InitializeValues(drTreeBar("elid"))
		            pbItem.Properties("NodePortalID").InitializeValues(drTreeBar("NodePortalID"))
		            pbItem.Properties("UsersID").InitializeValues(drTreeBar("UsersID"))
		            ' The lookup key is the ID as text, so ID 42 looks for the entry "42"; when no
		            ' match is found, the row's Title is used as the value.
		            If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drTreeBar("IDTreeBar"))) Then
		                ' The bag itself is the key and the display text is the value, so
		                ' enumeration order of the Hashtable does not follow the row order of the
		                ' view.
		                ToPreviewBags.Add(pbItem, aHash.Items(CStr(drTreeBar("IDTreeBar"))).value)
		            Else
		                ' The fallback value is the raw Title cell, so a DBNull title is stored as
		                ' DBNull, not as an empty string.
		                ToPreviewBags.Add(pbItem, drTreeBar("Title"))
		            End If
		        Next
		    Catch ex As Exception
		        If ThrowErrors Then
		            RaiseError(Me, ex)
		        Else
		            ExceptionManager.Publish(ex)
                End If
                ' Entries already added before the exception are discarded.
                ToPreviewBags = New Hashtable
            End Try
		End Function

		''' <summary>
		''' Copies the bag's values into this instance or into objTreeBar. Returns False for a
		''' Nothing bag or any failure.
		''' </summary>
		Public Function FromPropertyBag(ByRef pbTreeBar As Core.Support.PropertyBag, Optional ByRef objTreeBar As TreeBar = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
		    ' A Nothing bag returns before any target is created, even when CreateIfNothing is
		    ' True, so the caller's objTreeBar stays Nothing.
		    If pbTreeBar Is Nothing Then
		        Return False
		    End If
		    ' bOK turns False only after a caught exception. A change cancelled by a setter in the
		    ' target branch still leaves it True.
		    Dim bOK As Boolean = True
		    Try
			    ' With CreateIfNothing, a new record is created and filled, and the caller
			    ' receives it through the ByRef argument; this instance is then not changed.
			    If CreateIfNothing And objTreeBar Is Nothing Then
			    	' The default constructor gives the new record no cache and the declared field
			    	' defaults until the bag values overwrite them below.
			    	objTreeBar = New TreeBar()
			    End If
			    ' With no target, the values go straight into this instance's fields, so no
			    ' PropertyChange is raised and the dirty flag is left alone.
			    If objTreeBar Is Nothing Then
				    ' In this branch the key is replaced directly, without the ID setter, so
				    ' nothing can cancel a change of identity.
				    _IDTreeBar = CType(pbTreeBar.Properties("IDTreeBar").Value, Integer)
				    ' These fields are read through RawValue.ToInt32 rather than Value; keep each
				    ' field on the same accessor in both branches.
				    _CreatedByUsersID = pbTreeBar.Properties("CreatedByUsersID").RawValue.ToInt32
				    ' Date is VB's name for DateTime, so this cast matches the field type exactly.
				    _CreatedDate = CType(pbTreeBar.Properties("CreatedDate").Value, Date)
				    ' A Nothing bag value casts to a Nothing string, so this branch can store
				    ' Nothing over an empty title, which the setter path would skip.
				    _Title = CType(pbTreeBar.Properties("Title").Value, String)
				    _cssClass = CType(pbTreeBar.Properties("cssClass").Value, String)
				    _StartItemID = pbTreeBar.Properties("StartItemID").RawValue.ToInt32
				    _Filter = CType(pbTreeBar.Properties("Filter").Value, Integer)
				    _PortalID = pbTreeBar.Properties("PortalID").RawValue.ToInt32
				    _NodeIcon = CType(pbTreeBar.Properties("NodeIcon").Value, String)
				    _NodeClose = CType(pbTreeBar.Properties("NodeClose").Value, String)
				    _NodeOpen = CType(pbTreeBar.Properties("NodeOpen").Value, String)
				    _NodePlus = CType(pbTreeBar.Properties("NodePlus").Value, String)
				    _NodeMinus = CType(pbTreeBar.Properties("NodeMinus").Value, String)
				    _NodeSpace = CType(pbTreeBar.Properties("NodeSpace").Value, String)
				    _NodeLinkSpace = CType(pbTreeBar.Properties("NodeLinkSpace").Value, String)
				    _Sort = CType(pbTreeBar.Properties("Sort").Value, Integer)
				    _Release = CType(pbTreeBar.Properties("Release").Value, Integer)
				    _tWidth = CType(pbTreeBar.Properties("tWidth").Value, String)
				    _KeyValue = CType(pbTreeBar.Properties("KeyValue").Value, String)
				    _CommonURL = CType(pbTreeBar.Properties("CommonURL").Value, String)
				    ' The Boolean cast accepts the text "True" or "False" and numbers, where any
				    ' non-zero number gives True.
				    _ShowTitle = CType(pbTreeBar.Properties("ShowTitle").Value, Boolean)
				    _ShowFilter = CType(pbTreeBar.Properties("ShowFilter").Value, Boolean)
				    _TreeType = CType(pbTreeBar.Properties("TreeType").Value, Integer)
				    _AppendVars = CType(pbTreeBar.Properties("AppendVars").Value, String)
				    _UseMatch = CType(pbTreeBar.Properties("UseMatch").Value, Boolean)
				    _ExpandAll = CType(pbTreeBar.Properties("ExpandAll").Value, Boolean)
				    _IsMaster = CType(pbTreeBar.Properties("IsMaster").Value, Integer)
				    ' LastUpdated comes from the bag as is; loading from a bag never stamps the
				    ' current time.
				    _LastUpdated = CType(pbTreeBar.Properties("LastUpdated").Value, Date)
				    _Internal = CType(pbTreeBar.Properties("Internal").Value, Boolean)
				    _tabid = CType(pbTreeBar.Properties("tabid").Value, Integer)
				    _elid = CType(pbTreeBar.Properties("elid").Value, Integer)
				    _NodePortalID = pbTreeBar.Properties("NodePortalID").RawValue.ToInt32
				    _UsersID = pbTreeBar.Properties("UsersID").RawValue.ToInt32
			    Else
				    ' Here the values go through the public setters, so each value that differs
				    ' raises PropertyChange, may be cancelled by a listener, and marks the target
				    ' dirty.
				    objTreeBar.IDTreeBar = CType(pbTreeBar.Properties("IDTreeBar").Value, Integer)
				    ' IDTreeBar is set first, so unless that change was cancelled, every later
				    ' PropertyChange on the target is made with the new key already in place.
				    objTreeBar.CreatedByUsersID = pbTreeBar.Properties("CreatedByUsersID").RawValue.ToInt32
				    objTreeBar.CreatedDate = CType(pbTreeBar.Properties("CreatedDate").Value, Date)
				    objTreeBar.Title = CType(pbTreeBar.Properties("Title").Value, String)
				    objTreeBar.cssClass = CType(pbTreeBar.Properties("cssClass").Value, String)
				    objTreeBar.StartItemID = pbTreeBar.Properties("StartItemID").RawValue.ToInt32
				    objTreeBar.Filter = CType(pbTreeBar.Properties("Filter").Value, Integer)
				    objTreeBar.PortalID = pbTreeBar.Properties("PortalID").RawValue.ToInt32
				    objTreeBar.NodeIcon = CType(pbTreeBar.Properties("NodeIcon").Value, String)
				    objTreeBar.NodeClose = CType(pbTreeBar.Properties("NodeClose").Value, String)
				    objTreeBar.NodeOpen = CType(pbTreeBar.Properties("NodeOpen").Value, String)
				    objTreeBar.NodePlus = CType(pbTreeBar.Properties("NodePlus").Value, String)
				    objTreeBar.NodeMinus = CType(pbTreeBar.Properties("NodeMinus").Value, String)
				    objTreeBar.NodeSpace = CType(pbTreeBar.Properties("NodeSpace").Value, String)
				    objTreeBar.NodeLinkSpace = CType(pbTreeBar.Properties("NodeLinkSpace").Value, String)
				    objTreeBar.Sort = CType(pbTreeBar.Properties("Sort").Value, Integer)
				    objTreeBar.Release = CType(pbTreeBar.Properties("Release").Value, Integer)
				    objTreeBar.tWidth = CType(pbTreeBar.Properties("tWidth").Value, String)
				    objTreeBar.KeyValue = CType(pbTreeBar.Properties("KeyValue").Value, String)
				    objTreeBar.CommonURL = CType(pbTreeBar.Properties("CommonURL").Value, String)
				    objTreeBar.ShowTitle = CType(pbTreeBar.Properties("ShowTitle").Value, Boolean)
				    objTreeBar.ShowFilter = CType(pbTreeBar.Properties("ShowFilter").Value, Boolean)
				    objTreeBar.TreeType = CType(pbTreeBar.Properties("TreeType").Value, Integer)
				    objTreeBar.AppendVars = CType(pbTreeBar.Properties("AppendVars").Value, String)
				    objTreeBar.UseMatch = CType(pbTreeBar.Properties("UseMatch").Value, Boolean)
				    objTreeBar.ExpandAll = CType(pbTreeBar.Properties("ExpandAll").Value, Boolean)
				    objTreeBar.IsMaster = CType(pbTreeBar.Properties("IsMaster").Value, Integer)
				    ' A cancelled LastUpdated change keeps the target's old timestamp, while the
				    ' remaining fields still take the bag's values.
				    objTreeBar.LastUpdated = CType(pbTreeBar.Properties("LastUpdated").Value, Date)
				    objTreeBar.Internal = CType(pbTreeBar.Properties("Internal").Value, Boolean)
				    objTreeBar.tabid = CType(pbTreeBar.Properties("tabid").Value, Integer)
				    objTreeBar.elid = CType(pbTreeBar.Properties("elid").Value, Integer)
				    objTreeBar.NodePortalID = pbTreeBar.Properties("NodePortalID").RawValue.ToInt32
				    objTreeBar.UsersID = pbTreeBar.Properties("UsersID").RawValue.ToInt32
			    End If
			Catch ex As Exception
			    If ThrowErrors Then
			    	RaiseError(Me, ex)
			    Else
			    	ExceptionManager.Publish(ex)
			    End If
			    ' A failure partway leaves the fields assigned before it already changed on the
			    ' target.
			    bOK = False
			End Try
		    ' The result is True even when some changes were cancelled, so a caller cannot tell
		    ' from it alone which values were applied.
		    Return bOK
		End Function
		
		''' <summary>
		''' Builds one spec per field, in column order. Titles, categories and descriptions come
		''' from the definitions added in LoadProperties, so every name used here must be registered
		''' there.
		''' </summary>
		Public Function CreatePropertyBag(ByRef pbBag As Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag
		    ' Any exception while looking up a definition or creating a spec ends the build, and
		    ' the Catch leaves pbBag Nothing.
		    Try
		    	' A new bag replaces whatever the caller passed, so an existing bag is never
		    	' reused or extended.
		    	pbBag = New Core.Support.PropertyBag()
		        Dim pbItem As Core.Support.PropertySpec
                ' Properties holds the definitions registered in LoadProperties. Each spec takes
                ' its title, category and description from the definition with the same name.
                pbItem = New Core.Support.PropertySpec("IDTreeBar", Properties("IDTreeBar").Title, GetType(System.Int32), Properties("IDTreeBar").Category, Properties("IDTreeBar").Description)
                ' The ID is the record key, so it is never editable in the bag.
                pbItem.IsReadOnly = True
                ' DisplayProperty is assigned even when it is Nothing, so a Nothing argument gives
                ' the bag a Nothing display property.
                pbBag.DisplayProperty = DisplayProperty
		        ' Without a DefaultProperty, the bag selects IDTreeBar first.
		        If DefaultProperty Is Nothing Then
		            pbBag.DefaultProperty = "IDTreeBar"
				Else
					' A DefaultProperty that names no spec is stored as given; nothing here checks
					' it against the specs added below.
					pbBag.DefaultProperty = DefaultProperty
		        End If
			    ' The ID spec is added first, so the specs follow the same order as the data-set
			    ' columns.
			    pbBag.Properties.Add(pbItem)
                ' CreatedByUsersID and UsersID are the only fields built as PropertyUserSpec;
                ' every other Int32 field uses PropertySpec.
                pbItem = New Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(System.Int32), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(System.DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(pbItem)
                ' Text fields use PropertyTextSpec with an empty string and a per-field number as
                ' extra arguments: 150 here, 50 for cssClass, 250 for each node field, 5 for
                ' tWidth, 10 for KeyValue, 400 for CommonURL and 150 for AppendVars.
                pbItem = New Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(System.String), Properties("Title").Category, Properties("Title").Description, "", 150)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyTextSpec("cssClass", Properties("cssClass").Title, GetType(System.String), Properties("cssClass").Category, Properties("cssClass").Description, "", 50)
                pbBag.Properties.Add(pbItem)
                ' Plain integer, date and Boolean fields pass only the five common arguments.
                pbItem = New Core.Support.PropertySpec("StartItemID", Properties("StartItemID").Title, GetType(System.Int32), Properties("StartItemID").Category, Properties("StartItemID").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("Filter", Properties("Filter").Title, GetType(System.Int32), Properties("Filter").Category, Properties("Filter").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(System.Int32), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyTextSpec("NodeIcon", Properties("NodeIcon").Title, GetType(System.String), Properties("NodeIcon").Category, Properties("NodeIcon").Description, "", 250)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyTextSpec("NodeClose", Properties("NodeClose").Title, GetType(System.String), Properties("NodeClose").Category, Properties("NodeClose").Description, "", 250)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyTextSpec("NodeOpen", Properties("NodeOpen").Title, GetType(System.String), Properties("NodeOpen").Category, Properties("NodeOpen").Description, "", 250)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyTextSpec("NodePlus", Properties("NodePlus").Title, GetType(System.String), Properties("NodePlus").Category, Properties("NodePlus").Description, "", 250)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyTextSpec("NodeMinus", Properties("NodeMinus").Title, GetType(System.String), Properties("NodeMinus").Category, Properties("NodeMinus").Description, "", 250)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyTextSpec("NodeSpace", Properties("NodeSpace").Title, GetType(System.String), Properties("NodeSpace").Category, Properties("NodeSpace").Description, "", 250)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyTextSpec("NodeLinkSpace", Properties("NodeLinkSpace").Title, GetType(System.String), Properties("NodeLinkSpace").Category, Properties("NodeLinkSpace").Description, "", 250)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("Sort", Properties("Sort").Title, GetType(System.Int32), Properties("Sort").Category, Properties("Sort").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyTextSpec("tWidth", Properties("tWidth").Title, GetType(System.String), Properties("tWidth").Category, Properties("tWidth").Description, "", 5)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyTextSpec("KeyValue", Properties("KeyValue").Title, GetType(System.String), Properties("KeyValue").Category, Properties("KeyValue").Description, "", 10)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyTextSpec("CommonURL", Properties("CommonURL").Title, GetType(System.String), Properties("CommonURL").Category, Properties("CommonURL").Description, "", 400)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("ShowTitle", Properties("ShowTitle").Title, GetType(System.Boolean), Properties("ShowTitle").Category, Properties("ShowTitle").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("ShowFilter", Properties("ShowFilter").Title, GetType(System.Boolean), Properties("ShowFilter").Category, Properties("ShowFilter").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("TreeType", Properties("TreeType").Title, GetType(System.Int32), Properties("TreeType").Category, Properties("TreeType").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyTextSpec("AppendVars", Properties("AppendVars").Title, GetType(System.String), Properties("AppendVars").Category, Properties("AppendVars").Description, "", 150)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("UseMatch", Properties("UseMatch").Title, GetType(System.Boolean), Properties("UseMatch").Category, Properties("UseMatch").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("ExpandAll", Properties("ExpandAll").Title, GetType(System.Boolean), Properties("ExpandAll").Category, Properties("ExpandAll").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("IsMaster", Properties("IsMaster").Title, GetType(System.Int32), Properties("IsMaster").Category, Properties("IsMaster").Description)
                pbBag.Properties.Add(pbItem)
                ' LastUpdated is an ordinary editable DateTime spec, not read-only, so a bag edit
                ' can set any timestamp, and FromPropertyBag then copies it.
                pbItem = New Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("Internal", Properties("Internal").Title, GetType(System.Boolean), Properties("Internal").Category, Properties("Internal").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("tabid", Properties("tabid").Title, GetType(System.Int32), Properties("tabid").Category, Properties("tabid").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("elid", Properties("elid").Title, GetType(System.Int32), Properties("elid").Category, Properties("elid").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("NodePortalID", Properties("NodePortalID").Title, GetType(System.Int32), Properties("NodePortalID").Category, Properties("NodePortalID").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(System.Int32), Properties("UsersID").Category, Properties("UsersID").Description)
                pbBag.Properties.Add(pbItem)
			Catch ex As Exception
			    If ThrowErrors Then
			    	RaiseError(Me, ex)
			    Else
			    	ExceptionManager.Publish(ex)
			    End If
			    ' Callers test the returned bag for Nothing, so a failure must always leave it
			    ' Nothing.
			    pbBag = Nothing
			End Try
			' Returning the same reference as the ByRef argument lets callers test the result for
			' Nothing and use the argument in one step.
			Return pbBag
		End Function

		''' <summary>
		''' Uses the same names and types as CreatePropertyBag, but the text fields use
		''' PropertyRoleSpec.
		''' </summary>
		Public Function CreatePreviewBag(ByRef pbBag As Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag
		    ' Builds the same 33 specs as CreatePropertyBag in the same order, so a preview bag
		    ' and an editable bag for one record line up field by field.
		    Try
		    	pbBag = New Core.Support.PropertyBag()
		        Dim pbItem As Core.Support.PropertySpec
                pbItem = New Core.Support.PropertySpec("IDTreeBar", Properties("IDTreeBar").Title, GetType(System.Int32), Properties("IDTreeBar").Category, Properties("IDTreeBar").Description)
                ' The ID spec is read-only on its own, so even with IsReadOnly False the key
                ' cannot be edited.
                pbItem.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
		        If DefaultProperty Is Nothing Then
		            pbBag.DefaultProperty = "IDTreeBar"
				Else
					pbBag.DefaultProperty = DefaultProperty
		        End If
			    pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(System.Int32), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(System.DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(pbItem)
                ' Every text field becomes a PropertyRoleSpec whose last argument is True, in
                ' place of the empty string and number passed to PropertyTextSpec.
                pbItem = New Core.Support.PropertyRoleSpec("Title", Properties("Title").Title, GetType(System.String), Properties("Title").Category, Properties("Title").Description, True)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyRoleSpec("cssClass", Properties("cssClass").Title, GetType(System.String), Properties("cssClass").Category, Properties("cssClass").Description, True)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("StartItemID", Properties("StartItemID").Title, GetType(System.Int32), Properties("StartItemID").Category, Properties("StartItemID").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("Filter", Properties("Filter").Title, GetType(System.Int32), Properties("Filter").Category, Properties("Filter").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(System.Int32), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyRoleSpec("NodeIcon", Properties("NodeIcon").Title, GetType(System.String), Properties("NodeIcon").Category, Properties("NodeIcon").Description, True)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyRoleSpec("NodeClose", Properties("NodeClose").Title, GetType(System.String), Properties("NodeClose").Category, Properties("NodeClose").Description, True)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyRoleSpec("NodeOpen", Properties("NodeOpen").Title, GetType(System.String), Properties("NodeOpen").Category, Properties("NodeOpen").Description, True)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyRoleSpec("NodePlus", Properties("NodePlus").Title, GetType(System.String), Properties("NodePlus").Category, Properties("NodePlus").Description, True)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyRoleSpec("NodeMinus", Properties("NodeMinus").Title, GetType(System.String), Properties("NodeMinus").Category, Properties("NodeMinus").Description, True)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyRoleSpec("NodeSpace", Properties("NodeSpace").Title, GetType(System.String), Properties("NodeSpace").Category, Properties("NodeSpace").Description, True)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyRoleSpec("NodeLinkSpace", Properties("NodeLinkSpace").Title, GetType(System.String), Properties("NodeLinkSpace").Category, Properties("NodeLinkSpace").Description, True)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("Sort", Properties("Sort").Title, GetType(System.Int32), Properties("Sort").Category, Properties("Sort").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyRoleSpec("tWidth", Properties("tWidth").Title, GetType(System.String), Properties("tWidth").Category, Properties("tWidth").Description, True)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyRoleSpec("KeyValue", Properties("KeyValue").Title, GetType(System.String), Properties("KeyValue").Category, Properties("KeyValue").Description, True)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyRoleSpec("CommonURL", Properties("CommonURL").Title, GetType(System.String), Properties("CommonURL").Category, Properties("CommonURL").Description, True)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("ShowTitle", Properties("ShowTitle").Title, GetType(System.Boolean), Properties("ShowTitle").Category, Properties("ShowTitle").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("ShowFilter", Properties("ShowFilter").Title, GetType(System.Boolean), Properties("ShowFilter").Category, Properties("ShowFilter").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("TreeType", Properties("TreeType").Title, GetType(System.Int32), Properties("TreeType").Category, Properties("TreeType").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyRoleSpec("AppendVars", Properties("AppendVars").Title, GetType(System.String), Properties("AppendVars").Category, Properties("AppendVars").Description, True)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("UseMatch", Properties("UseMatch").Title, GetType(System.Boolean), Properties("UseMatch").Category, Properties("UseMatch").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("ExpandAll", Properties("ExpandAll").Title, GetType(System.Boolean), Properties("ExpandAll").Category, Properties("ExpandAll").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("IsMaster", Properties("IsMaster").Title, GetType(System.Int32), Properties("IsMaster").Category, Properties("IsMaster").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("Internal", Properties("Internal").Title, GetType(System.Boolean), Properties("Internal").Category, Properties("Internal").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("tabid", Properties("tabid").Title, GetType(System.Int32), Properties("tabid").Category, Properties("tabid").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("elid", Properties("elid").Title, GetType(System.Int32), Properties("elid").Category, Properties("elid").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertySpec("NodePortalID", Properties("NodePortalID").Title, GetType(System.Int32), Properties("NodePortalID").Category, Properties("NodePortalID").Description)
                pbBag.Properties.Add(pbItem)
                pbItem = New Core.Support.PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(System.Int32), Properties("UsersID").Category, Properties("UsersID").Description)
                pbBag.Properties.Add(pbItem)
                ' The read-only flag is applied to the whole bag only after every spec has been
                ' added.
                pbBag.IsReadOnly = IsReadOnly
			Catch ex As Exception
			    If ThrowErrors Then
			    	RaiseError(Me, ex)
			    Else
			    	ExceptionManager.Publish(ex)
			    End If
			    pbBag = Nothing
			End Try
			' Any failure leaves pbBag Nothing, which ToPreviewBag and ToPreviewBags both test
			' for.
			Return pbBag
		End Function

#End Region

#Region " Property Definitions "

    ''' <summary>
    ''' Registers one definition per field, keyed by the exact names the bag builders look up; a new
    ''' field needs an entry here as well.
    ''' </summary>
    Protected Overrides Sub LoadProperties()

        ' Each definition is built from its name alone; nothing in this class sets a title,
        ' category or description on it afterwards.
        Properties.Add("IDTreeBar", New beldaVan.Core.Support.PropertyDefinition("IDTreeBar"))
        Properties.Add("CreatedByUsersID", New beldaVan.Core.Support.PropertyDefinition("CreatedByUsersID"))
        Properties.Add("CreatedDate", New beldaVan.Core.Support.PropertyDefinition("CreatedDate"))
        Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title"))
        Properties.Add("cssClass", New beldaVan.Core.Support.PropertyDefinition("cssClass"))
        Properties.Add("StartItemID", New beldaVan.Core.Support.PropertyDefinition("StartItemID"))
        Properties.Add("Filter", New beldaVan.Core.Support.PropertyDefinition("Filter"))
        Properties.Add("PortalID", New beldaVan.Core.Support.PropertyDefinition("PortalID"))
        Properties.Add("NodeIcon", New beldaVan.Core.Support.PropertyDefinition("NodeIcon"))
        Properties.Add("NodeClose", New beldaVan.Core.Support.PropertyDefinition("NodeClose"))
        Properties.Add("NodeOpen", New beldaVan.Core.Support.PropertyDefinition("NodeOpen"))
        Properties.Add("NodePlus", New beldaVan.Core.Support.PropertyDefinition("NodePlus"))
        Properties.Add("NodeMinus", New beldaVan.Core.Support.PropertyDefinition("NodeMinus"))
        Properties.Add("NodeSpace", New beldaVan.Core.Support.PropertyDefinition("NodeSpace"))
        Properties.Add("NodeLinkSpace", New beldaVan.Core.Support.PropertyDefinition("NodeLinkSpace"))
        Properties.Add("Sort", New beldaVan.Core.Support.PropertyDefinition("Sort"))
        Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))
        ' tWidth, tabid and elid keep their lower-case spellings here, matching the bag lookups
        ' character for character.
        Properties.Add("tWidth", New beldaVan.Core.Support.PropertyDefinition("tWidth"))
        Properties.Add("KeyValue", New beldaVan.Core.Support.PropertyDefinition("KeyValue"))
        Properties.Add("CommonURL", New beldaVan.Core.Support.PropertyDefinition("CommonURL"))
        Properties.Add("ShowTitle", New beldaVan.Core.Support.PropertyDefinition("ShowTitle"))
        Properties.Add("ShowFilter", New beldaVan.Core.Support.PropertyDefinition("ShowFilter"))
        Properties.Add("TreeType", New beldaVan.Core.Support.PropertyDefinition("TreeType"))
        Properties.Add("AppendVars", New beldaVan.Core.Support.PropertyDefinition("AppendVars"))
        Properties.Add("UseMatch", New beldaVan.Core.Support.PropertyDefinition("UseMatch"))
        Properties.Add("ExpandAll", New beldaVan.Core.Support.PropertyDefinition("ExpandAll"))
        Properties.Add("IsMaster", New beldaVan.Core.Support.PropertyDefinition("IsMaster"))
        Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
        Properties.Add("Internal", New beldaVan.Core.Support.PropertyDefinition("Internal"))
        Properties.Add("tabid", New beldaVan.Core.Support.PropertyDefinition("tabid"))
        Properties.Add("elid", New beldaVan.Core.Support.PropertyDefinition("elid"))
        Properties.Add("NodePortalID", New beldaVan.Core.Support.PropertyDefinition("NodePortalID"))
        ' UsersID closes the list, in the same order as the columns and bag specs.
        Properties.Add("UsersID", New beldaVan.Core.Support.PropertyDefinition("UsersID"))

    End Sub

#End Region

#Region " IConvertible "

        ''' <summary>
        ''' Every IConvertible member reduces the record to its ID, except ToDateTime; the format
        ''' provider is never used.
        ''' </summary>
        Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
            ' TypeCode.Object marks this as a non-primitive, so Convert.ToInt32 on a record calls
            ' the ToInt32 member below and returns the ID.
            Return TypeCode.Object
        End Function

        Function ToBoolean(ByVal provider As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
            ' Only a positive ID converts to True, so an unsaved record with ID 0 and any negative
            ' ID both give False.
            If _IDTreeBar > 0 Then
                Return True
            End If
            Return False
        End Function

        Function ToByte(ByVal provider As IFormatProvider) As Byte Implements IConvertible.ToByte
            ' Convert.ToByte throws OverflowException outside 0 to 255, so a record with ID 300
            ' cannot be converted this way.
            Return Convert.ToByte(_IDTreeBar)
        End Function

        Function ToChar(ByVal provider As IFormatProvider) As Char Implements IConvertible.ToChar
            ' The ID is used as a character code, so ID 65 gives "A"; a negative ID or one above
            ' 65535 throws OverflowException.
            Return Convert.ToChar(_IDTreeBar)
        End Function

        Function ToDateTime(ByVal provider As IFormatProvider) As DateTime Implements IConvertible.ToDateTime
            ' The date conversion returns LastUpdated, not CreatedDate; it is the only conversion
            ' here that does not use the ID.
            Return _LastUpdated
        End Function

        ''' <summary>
        ''' Decimal holds every Int32 exactly, so this conversion never loses digits or throws.
        ''' </summary>
        Function ToDecimal(ByVal provider As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDTreeBar)
        End Function

        ''' <summary>
        ''' Double also holds every Int32 exactly, so the result equals the ID for any value.
        ''' </summary>
        Function ToDouble(ByVal provider As IFormatProvider) As Double Implements IConvertible.ToDouble
            Return Convert.ToDouble(_IDTreeBar)
        End Function

        Function ToInt16(ByVal provider As IFormatProvider) As Short Implements IConvertible.ToInt16
            ' Throws OverflowException for IDs above 32767 or below -32768.
            Return Convert.ToInt16(_IDTreeBar)
        End Function

        ''' <summary>
        ''' No conversion is needed, so this member never throws, whatever the ID.
        ''' </summary>
        Function ToInt32(ByVal provider As IFormatProvider) As Integer Implements IConvertible.ToInt32
            Return _IDTreeBar
        End Function

        ''' <summary>
        ''' Int64 holds every Int32, so this never overflows.
        ''' </summary>
        Function ToInt64(ByVal provider As IFormatProvider) As Long Implements IConvertible.ToInt64
            Return Convert.ToInt64(_IDTreeBar)
        End Function

        Function ToSByte(ByVal provider As IFormatProvider) As SByte Implements IConvertible.ToSByte
            ' Throws OverflowException for IDs outside -128 to 127.
            Return Convert.ToSByte(_IDTreeBar)
        End Function

        ''' <summary>
        ''' Single has a 24-bit significand, so IDs above 16,777,216 may round; 16,777,217 converts
        ''' to 16,777,216.
        ''' </summary>
        Function ToSingle(ByVal provider As IFormatProvider) As Single Implements IConvertible.ToSingle
            Return Convert.ToSingle(_IDTreeBar)
        End Function

        ''' <summary>
        ''' Convert.ToString of an Integer uses the current culture and never sees the provider
        ''' passed here, matching the parameterless ToString override.
        ''' </summary>
        Overloads Function ToString(ByVal provider As IFormatProvider) As String Implements IConvertible.ToString
            Return Convert.ToString(_IDTreeBar)
        End Function

        ''' <summary>
        ''' Asking for String gives the ID as text, so ID 42 gives "42". A Nothing conversionType
        ''' makes ChangeType throw ArgumentNullException.
        ''' </summary>
        Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            ' The provider is ignored and the ID is what gets converted, so asking for DateTime or
            ' TreeBar throws InvalidCastException.
            Return Convert.ChangeType(_IDTreeBar, conversionType)
        End Function

        Function ToUInt16(ByVal provider As IFormatProvider) As UInt16 Implements IConvertible.ToUInt16
            ' The unsigned conversions throw OverflowException for any negative ID.
            Return Convert.ToUInt16(_IDTreeBar)
        End Function

        ''' <summary>
        ''' ToUInt32 and ToUInt64 accept every non-negative ID, since both ranges cover
        ''' Int32.MaxValue.
        ''' </summary>
        Function ToUInt32(ByVal provider As IFormatProvider) As UInt32 Implements IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDTreeBar)
        End Function

        Function ToUInt64(ByVal provider As IFormatProvider) As UInt64 Implements IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDTreeBar)
        End Function
#End Region

    End Class 'TreeBar

End Namespace 'BrivaVan.Transport
