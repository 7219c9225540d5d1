' Holds one group record of 35 typed fields keyed by an integer ID, and moves it between object
' fields, ADO.NET DataSets and property bags used for editing and previewing. Each public setter
' skips unchanged values and calls PropertyChange. Only when fail is still False afterwards does
' it store the value, mark the object dirty and rerun Validate. Fill, the full constructor,
' FromDataSet and the no-target branch of FromPropertyBag write the private fields directly, so
' they send no notification and leave _IsDirty alone. CreateDataset defines the table schema that
' ToDataSet fills and FromDataSet reads, and LoadProperties registers the definitions the bag
' builders copy titles from, so a field name must match across all of them. Every conversion
' method catches its exceptions and reports them through RaiseError or ExceptionManager.Publish,
' as ThrowErrors selects, then returns Nothing, False or an empty Hashtable.
#Region " Imports "
Imports BrivaVan.Data
Imports beldaVan.Cache
Imports System
Imports System.Data
Imports System.Xml.Serialization
Imports System.Collections
#End Region
Namespace Transport
''' <summary>
''' Serializable and XmlRoot("Groups") let the object round-trip through binary or XML
''' serialization. Each data property is written as an XML attribute of the same name, while the
''' overridden ID is kept out with XmlIgnore, so the key appears once, as IDGroups. Every
''' constructor passes the same "Groups" name to the base constructor.
''' </summary>
<Serializable(), XmlRoot("Groups")> _
Public Class Groups
   Inherits beldaVan.Transport.Base
   Implements IConvertible
   #Region "Private Members"
      ''' <summary>
      ''' Record key. It is the primary key column of the table CreateDataset builds, the only value
      ''' Equals compares, the text ToString returns, and the source of every IConvertible
      ''' conversion except ToDateTime. It starts at 0, so two freshly created instances compare
      ''' equal and ToBoolean reports False for both.
      ''' </summary>
      Private _IDGroups As Int32 = 0
      Private _CreatedByUsersID As Int32 = 0
      ''' <summary>
      ''' String fields start as "" rather than Nothing, so a new object gives empty text to
      ''' ToDataSet and to the bags. The setters ignore Nothing only while the field already holds
      ''' "", because VB's = treats Nothing and "" as equal; the full constructor, Fill and a setter
      ''' replacing non-empty text can still store Nothing.
      ''' </summary>
      Private _iName As String = ""
      Private _Title As String = ""
      Private _imgName As String = ""
      Private _Description As String = ""
      Private _Release As Int32 = 0
      ''' <summary>
      ''' Starts at the local time of construction through Now(), not DateTime.MinValue. An object
      ''' that is never filled therefore still yields a real timestamp from ToDateTime and in
      ''' ToDataSet rows.
      ''' </summary>
      Private _LastUpdated As DateTime = Now()
      Private _GroupSection As Int32 = 0
      Private _GroupType As Int32 = 0
      Private _GroupItemID As Int32 = 0
      Private _gIcon As String = ""
      ''' <summary>
      ''' The Boolean fields here and below have no initializer and start as False, so a DataSet row
      ''' or property bag built from a new object carries False for every flag.
      ''' </summary>
      Private _GroupElements As Boolean
      Private _Sort As Int32 = 0
      ''' <summary>
      ''' Kept as one string. It is the only string field that CreatePropertyBag describes with
      ''' PropertyRoleSpec instead of PropertyTextSpec, and CreatePreviewBag does the same.
      ''' </summary>
      Private _AuthorizedViewRoles As String = ""
      Private _ShowTitle As Boolean
      Private _ShowDesc As Boolean
      Private _DescField As String = ""
      Private _NameField As String = ""
      Private _NameWidth As Int32 = 0
      Private _DescWidth As Int32 = 0
      Private _PortalID As Int32 = 0
      Private _numElements As Int32 = 0
      Private _ShowPaging As Boolean
      Private _cssHighlight As String = ""
      Private _AltColor1 As String = ""
      Private _AltColor2 As String = ""
      Private _cssName As String = ""
      Private _cssDesc As String = ""
      Private _cssImage As String = ""
      Private _cellPadding As Int32 = 0
      Private _cellSpacing As Int32 = 0
      Private _ShowHeader As Boolean
      Private _AutoActivate As Boolean
      Private _ShowImage As Boolean
      #End Region
   #Region "Base Overrides"
   ''' <summary>
   ''' Sets _Valid to True without looking at any field, so each Validate call made after a
   ''' constructor, Fill or property change leaves the record marked valid whatever it holds. Every
   ''' setter already calls this after committing its value, so a range or non-empty rule added here
   ''' would run on each change.
   ''' </summary>
   Public Overrides Sub Validate()
      _Valid = True
   End Sub

   'Overloaded new()
   Public Sub New()
      ' The base constructor call must be the first statement. Field initializers such as
      ' _LastUpdated = Now() run right after it, then Validate.
      MyBase.New("Groups")
      Validate()
   End Sub
   Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
      MyBase.New("Groups")
      ' Stores the caller's cache manager in the inherited Cache member before Validate runs.
      ' aCache is only read, so being ByRef changes nothing for the caller.
      Cache = aCache
      Validate()
   End Sub
   ''' <summary>
   ''' Sets all 35 fields directly from the arguments, bypassing the property setters. No
   ''' PropertyChange call is made and _IsDirty is not set, so the object starts clean holding the
   ''' given values. The parameter order matches the field order and Fill's list, and swapping two
   ''' arguments of the same type compiles without warning.
   ''' </summary>
   Public Sub New(ByVal IDGroups As Int32, _
               ByVal CreatedByUsersID As Int32, _
               ByVal iName As String, _
               ByVal Title As String, _
               ByVal imgName As String, _
               ByVal Description As String, _
               ByVal Release As Int32, _
               ByVal LastUpdated As DateTime, _
               ByVal GroupSection As Int32, _
               ByVal GroupType As Int32, _
               ByVal GroupItemID As Int32, _
               ByVal gIcon As String, _
               ByVal GroupElements As Boolean, _
               ByVal Sort As Int32, _
               ByVal AuthorizedViewRoles As String, _
               ByVal ShowTitle As Boolean, _
               ByVal ShowDesc As Boolean, _
               ByVal DescField As String, _
               ByVal NameField As String, _
               ByVal NameWidth As Int32, _
               ByVal DescWidth As Int32, _
               ByVal PortalID As Int32, _
               ByVal numElements As Int32, _
               ByVal ShowPaging As Boolean, _
               ByVal cssHighlight As String, _
               ByVal AltColor1 As String, _
               ByVal AltColor2 As String, _
               ByVal cssName As String, _
               ByVal cssDesc As String, _
               ByVal cssImage As String, _
               ByVal cellPadding As Int32, _
               ByVal cellSpacing As Int32, _
               ByVal ShowHeader As Boolean, _
               ByVal AutoActivate As Boolean, _
               ByVal ShowImage As Boolean)
      ' After this call the field initializers run, so _LastUpdated briefly holds Now() before the
      ' LastUpdated argument overwrites it.
      MyBase.New("Groups")
      _IDGroups = IDGroups
      _CreatedByUsersID = CreatedByUsersID
      _iName = iName
      _Title = Title
      _imgName = imgName
      _Description = Description
      _Release = Release
      _LastUpdated = LastUpdated
      _GroupSection = GroupSection
      _GroupType = GroupType
      _GroupItemID = GroupItemID
      _gIcon = gIcon
      _GroupElements = GroupElements
      _Sort = Sort
      _AuthorizedViewRoles = AuthorizedViewRoles
      _ShowTitle = ShowTitle
      _ShowDesc = ShowDesc
      _DescField = DescField
      _NameField = NameField
      _NameWidth = NameWidth
      _DescWidth = DescWidth
      _PortalID = PortalID
      _numElements = numElements
      _ShowPaging = ShowPaging
      _cssHighlight = cssHighlight
      _AltColor1 = AltColor1
      _AltColor2 = AltColor2
      _cssName = cssName
      _cssDesc = cssDesc
      _cssImage = cssImage
      _cellPadding = cellPadding
      _cellSpacing = cellSpacing
      _ShowHeader = ShowHeader
      _AutoActivate = AutoActivate
      _ShowImage = ShowImage
      ' Validate runs once, after all fields are in place, rather than once per field as the
      ' setters do.
      Validate()
   End Sub

   ''' <summary>
   ''' Overwrites every field of an existing instance with the same direct assignments as the full
   ''' constructor, again without PropertyChange or a dirty mark. FromDataSet uses it to load each
   ''' row into a new array element, passing row values by position. Any reordering of these
   ''' parameters must also be made in that call and in the constructor. There is no partial fill:
   ''' every earlier value is replaced.
   ''' </summary>
   Public Sub Fill(ByVal IDGroups As Int32, _
               ByVal CreatedByUsersID As Int32, _
               ByVal iName As String, _
               ByVal Title As String, _
               ByVal imgName As String, _
               ByVal Description As String, _
               ByVal Release As Int32, _
               ByVal LastUpdated As DateTime, _
               ByVal GroupSection As Int32, _
               ByVal GroupType As Int32, _
               ByVal GroupItemID As Int32, _
               ByVal gIcon As String, _
               ByVal GroupElements As Boolean, _
               ByVal Sort As Int32, _
               ByVal AuthorizedViewRoles As String, _
               ByVal ShowTitle As Boolean, _
               ByVal ShowDesc As Boolean, _
               ByVal DescField As String, _
               ByVal NameField As String, _
               ByVal NameWidth As Int32, _
               ByVal DescWidth As Int32, _
               ByVal PortalID As Int32, _
               ByVal numElements As Int32, _
               ByVal ShowPaging As Boolean, _
               ByVal cssHighlight As String, _
               ByVal AltColor1 As String, _
               ByVal AltColor2 As String, _
               ByVal cssName As String, _
               ByVal cssDesc As String, _
               ByVal cssImage As String, _
               ByVal cellPadding As Int32, _
               ByVal cellSpacing As Int32, _
               ByVal ShowHeader As Boolean, _
               ByVal AutoActivate As Boolean, _
               ByVal ShowImage As Boolean)
      _IDGroups = IDGroups
      _CreatedByUsersID = CreatedByUsersID
      _iName = iName
      _Title = Title
      _imgName = imgName
      _Description = Description
      _Release = Release
      _LastUpdated = LastUpdated
      _GroupSection = GroupSection
      _GroupType = GroupType
      _GroupItemID = GroupItemID
      _gIcon = gIcon
      _GroupElements = GroupElements
      _Sort = Sort
      _AuthorizedViewRoles = AuthorizedViewRoles
      _ShowTitle = ShowTitle
      _ShowDesc = ShowDesc
      _DescField = DescField
      _NameField = NameField
      _NameWidth = NameWidth
      _DescWidth = DescWidth
      _PortalID = PortalID
      _numElements = numElements
      _ShowPaging = ShowPaging
      _cssHighlight = cssHighlight
      _AltColor1 = AltColor1
      _AltColor2 = AltColor2
      _cssName = cssName
      _cssDesc = cssDesc
      _cssImage = cssImage
      _cellPadding = cellPadding
      _cellSpacing = cellSpacing
      _ShowHeader = ShowHeader
      _AutoActivate = AutoActivate
      _ShowImage = ShowImage
      ' As in the constructor, Validate runs once at the end, after the last field is assigned.
      Validate()
   End Sub

   ''' <summary>
   ''' Declared Overloads without Overrides, so it hides Object.ToString by signature instead of
   ''' overriding it. A call through a Groups reference returns the ID text (ID 42 gives "42"). A
   ''' call made through an Object or base-class reference does not reach this method.
   ''' </summary>
   Overloads Function ToString() As String
      Return _IDGroups.ToString
   End Function

   ''' <summary>
   ''' Returns True only when obj has exactly the same runtime type (a subclass instance never
   ''' matches) and the same IDGroups. All other fields are ignored: two records with ID 5 but
   ''' different titles are equal, and so are any two objects still at ID 0. Nothing returns False
   ''' before the cast, and the type test makes the CType below succeed.
   ''' </summary>
   Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
      If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
         Return False
      End If
      Return CType(obj, Groups).IDGroups = IDGroups
   End Function

   ''' <summary>
   ''' Overrides the base ID so base-class code reads and writes the group key. XmlIgnore keeps it
   ''' out of the XML because IDGroups already serializes the same value, and Browsable(False) hides
   ''' it from property grids.
   ''' </summary>
   <System.ComponentModel.Browsable(False), _
      XmlIgnore()> _
   Public Overrides Property ID() As Int32
      Get
         Return _IDGroups
      End Get
      Set(ByVal Value As Int32)
         ' This is the setter pattern every property repeats. An equal value returns at once with
         ' no notification. Otherwise PropertyChange receives the property name, new value, old
         ' value and fail, and only if fail is still False afterwards is the value stored,
         ' _IsDirty set and Validate run. The change is reported under "IDGroups", the same name
         ' the public IDGroups property carries.
         If Not Value = _IDGroups Then
            Dim fail As Boolean = False
            PropertyChange(Me, "IDGroups", Value, _IDGroups, fail)
            If Not fail Then
               _IsDirty = True
               _IDGroups = Value
               Validate()
            End If
         End If
      End Set
   End Property

#End Region

#Region "Data Properities"

   <System.ComponentModel.Description("The unique id assigned to the record"), _
   XmlAttribute("IDGroups")> _
   Public Property IDGroups() As Int32
      Get
         Return _IDGroups
      End Get
      Set(ByVal Value As Int32)
         ' Routes through ID so both names share one change check, notification and dirty mark.
         ' Writing 5 when the key is already 5 does nothing.
         ID = Value
      End Set
   End Property

   <System.ComponentModel.Description(""), _
   XmlAttribute("CreatedByUsersID")> _
   Public Property CreatedByUsersID() As Int32
      Get
         Return _CreatedByUsersID
      End Get
      Set(ByVal Value As Int32)
         ' CreatePropertyBag describes this field with PropertyUserSpec, and FromPropertyBag reads
         ' it through RawValue.ToInt32() rather than CInt on Value.
         If Not Value = _CreatedByUsersID Then
            Dim fail As Boolean = False
            PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, fail)
            If Not fail Then
               _IsDirty = True
               _CreatedByUsersID = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <XmlAttribute("iName"), _
    System.ComponentModel.Description("")> _
   Public Property iName() As String
      Get
         Return _iName
      End Get
      Set(ByVal Value As String)
         ' String setters compare with VB's = operator, under which Nothing equals "". Assigning
         ' Nothing while the field holds "" counts as no change: nothing is reported and the
         ' record does not become dirty.
         If Not Value = _iName Then
            Dim fail As Boolean = False
            PropertyChange(Me, "iName", Value, _iName, fail)
            If Not fail Then
               _IsDirty = True
               _iName = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <XmlAttribute("Title"), _
    System.ComponentModel.Description("")> _
   Public Property Title() As String
      Get
         Return _Title
      End Get
      Set(ByVal Value As String)
         ' Besides its own column, Title is the caption ToPreviewBags pairs with a row's preview
         ' bag when aHash has no entry for that row's ID.
         If Not Value = _Title Then
            Dim fail As Boolean = False
            PropertyChange(Me, "Title", Value, _Title, fail)
            If Not fail Then
               _IsDirty = True
               _Title = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <XmlAttribute("imgName"), _
    System.ComponentModel.Description("")> _
   Public Property imgName() As String
      Get
         Return _imgName
      End Get
      Set(ByVal Value As String)
         If Not Value = _imgName Then
            Dim fail As Boolean = False
            PropertyChange(Me, "imgName", Value, _imgName, fail)
            If Not fail Then
               _IsDirty = True
               _imgName = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <XmlAttribute("Description"), _
    System.ComponentModel.Description("")> _
   Public Property Description() As String
      Get
         Return _Description
      End Get
      Set(ByVal Value As String)
         If Not Value = _Description Then
            Dim fail As Boolean = False
            PropertyChange(Me, "Description", Value, _Description, fail)
            If Not fail Then
               _IsDirty = True
               _Description = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <XmlAttribute("Release"), _
    System.ComponentModel.Description("")> _
   Public Property Release() As Int32
      Get
         Return _Release
      End Get
      Set(ByVal Value As Int32)
         If Not Value = _Release Then
            Dim fail As Boolean = False
            PropertyChange(Me, "Release", Value, _Release, fail)
            If Not fail Then
               _IsDirty = True
               _Release = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <System.ComponentModel.Description("The last time the record was updated"), _
   XmlAttribute("LastUpdated")> _
   Public Property LastUpdated() As DateTime
      Get
         Return _LastUpdated
      End Get
      Set(ByVal Value As DateTime)
         ' Assigning here marks the record dirty, unlike passing a date to the constructor or
         ' Fill. DateTime equality compares ticks only, so a value that differs from the stored
         ' one only in Kind counts as unchanged and is skipped.
         If Not Value = _LastUpdated Then
            Dim fail As Boolean = False
            PropertyChange(Me, "LastUpdated", Value, _LastUpdated, fail)
            If Not fail Then
               _IsDirty = True
               _LastUpdated = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <XmlAttribute("GroupSection"), _
    System.ComponentModel.Description("")> _
   Public Property GroupSection() As Int32
      Get
         Return _GroupSection
      End Get
      Set(ByVal Value As Int32)
         If Not Value = _GroupSection Then
            Dim fail As Boolean = False
            PropertyChange(Me, "GroupSection", Value, _GroupSection, fail)
            If Not fail Then
               _IsDirty = True
               _GroupSection = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <System.ComponentModel.Description(""), _
   XmlAttribute("GroupType")> _
   Public Property GroupType() As Int32
      Get
         Return _GroupType
      End Get
      Set(ByVal Value As Int32)
         If Not Value = _GroupType Then
            Dim fail As Boolean = False
            PropertyChange(Me, "GroupType", Value, _GroupType, fail)
            If Not fail Then
               _IsDirty = True
               _GroupType = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <XmlAttribute("GroupItemID"), _
    System.ComponentModel.Description("")> _
   Public Property GroupItemID() As Int32
      Get
         Return _GroupItemID
      End Get
      Set(ByVal Value As Int32)
         If Not Value = _GroupItemID Then
            Dim fail As Boolean = False
            PropertyChange(Me, "GroupItemID", Value, _GroupItemID, fail)
            If Not fail Then
               _IsDirty = True
               _GroupItemID = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <System.ComponentModel.Description(""), _
   XmlAttribute("gIcon")> _
   Public Property gIcon() As String
      Get
         Return _gIcon
      End Get
      Set(ByVal Value As String)
         If Not Value = _gIcon Then
            Dim fail As Boolean = False
            PropertyChange(Me, "gIcon", Value, _gIcon, fail)
            If Not fail Then
               _IsDirty = True
               _gIcon = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <XmlAttribute("GroupElements"), _
    System.ComponentModel.Description("")> _
   Public Property GroupElements() As Boolean
      Get
         Return _GroupElements
      End Get
      Set(ByVal Value As Boolean)
         ' Boolean setters follow the same pattern. Since the fields start False, setting False on
         ' a new object is a no-op and does not mark it dirty.
         If Not Value = _GroupElements Then
            Dim fail As Boolean = False
            PropertyChange(Me, "GroupElements", Value, _GroupElements, fail)
            If Not fail Then
               _IsDirty = True
               _GroupElements = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <System.ComponentModel.Description(""), _
   XmlAttribute("Sort")> _
   Public Property Sort() As Int32
      Get
         Return _Sort
      End Get
      Set(ByVal Value As Int32)
         If Not Value = _Sort Then
            Dim fail As Boolean = False
            PropertyChange(Me, "Sort", Value, _Sort, fail)
            If Not fail Then
               _IsDirty = True
               _Sort = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <XmlAttribute("AuthorizedViewRoles"), _
    System.ComponentModel.Description("")> _
   Public Property AuthorizedViewRoles() As String
      Get
         Return _AuthorizedViewRoles
      End Get
      Set(ByVal Value As String)
         ' The whole role list is compared as one string, so any difference in text, spacing or
         ' order counts as a change and is reported.
         If Not Value = _AuthorizedViewRoles Then
            Dim fail As Boolean = False
            PropertyChange(Me, "AuthorizedViewRoles", Value, _AuthorizedViewRoles, fail)
            If Not fail Then
               _IsDirty = True
               _AuthorizedViewRoles = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <XmlAttribute("ShowTitle"), _
    System.ComponentModel.Description("")> _
   Public Property ShowTitle() As Boolean
      Get
         Return _ShowTitle
      End Get
      Set(ByVal Value As Boolean)
         If Not Value = _ShowTitle Then
            Dim fail As Boolean = False
            PropertyChange(Me, "ShowTitle", Value, _ShowTitle, fail)
            If Not fail Then
               _IsDirty = True
               _ShowTitle = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <XmlAttribute("ShowDesc"), _
    System.ComponentModel.Description("")> _
   Public Property ShowDesc() As Boolean
      Get
         Return _ShowDesc
      End Get
      Set(ByVal Value As Boolean)
         If Not Value = _ShowDesc Then
            Dim fail As Boolean = False
            PropertyChange(Me, "ShowDesc", Value, _ShowDesc, fail)
            If Not fail Then
               _IsDirty = True
               _ShowDesc = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <XmlAttribute("DescField"), _
    System.ComponentModel.Description("")> _
   Public Property DescField() As String
      Get
         Return _DescField
      End Get
      Set(ByVal Value As String)
         If Not Value = _DescField Then
            Dim fail As Boolean = False
            PropertyChange(Me, "DescField", Value, _DescField, fail)
            If Not fail Then
               _IsDirty = True
               _DescField = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <XmlAttribute("NameField"), _
    System.ComponentModel.Description("")> _
   Public Property NameField() As String
      Get
         Return _NameField
      End Get
      Set(ByVal Value As String)
         If Not Value = _NameField Then
            Dim fail As Boolean = False
            PropertyChange(Me, "NameField", Value, _NameField, fail)
            If Not fail Then
               _IsDirty = True
               _NameField = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <XmlAttribute("NameWidth"), _
    System.ComponentModel.Description("")> _
   Public Property NameWidth() As Int32
      Get
         Return _NameWidth
      End Get
      Set(ByVal Value As Int32)
         If Not Value = _NameWidth Then
            Dim fail As Boolean = False
            PropertyChange(Me, "NameWidth", Value, _NameWidth, fail)
            If Not fail Then
               _IsDirty = True
               _NameWidth = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <System.ComponentModel.Description(""), _
   XmlAttribute("DescWidth")> _
   Public Property DescWidth() As Int32
      Get
         Return _DescWidth
      End Get
      Set(ByVal Value As Int32)
         If Not Value = _DescWidth Then
            Dim fail As Boolean = False
            PropertyChange(Me, "DescWidth", Value, _DescWidth, fail)
            If Not fail Then
               _IsDirty = True
               _DescWidth = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <System.ComponentModel.Description(""), _
   XmlAttribute("PortalID")> _
   Public Property PortalID() As Int32
      Get
         Return _PortalID
      End Get
      Set(ByVal Value As Int32)
         ' Like CreatedByUsersID and GroupItemID, this field is read in FromPropertyBag through
         ' RawValue.ToInt32() instead of CInt(Value).
         If Not Value = _PortalID Then
            Dim fail As Boolean = False
            PropertyChange(Me, "PortalID", Value, _PortalID, fail)
            If Not fail Then
               _IsDirty = True
               _PortalID = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <XmlAttribute("numElements"), _
    System.ComponentModel.Description("")> _
   Public Property numElements() As Int32
      Get
         Return _numElements
      End Get
      Set(ByVal Value As Int32)
         If Not Value = _numElements Then
            Dim fail As Boolean = False
            PropertyChange(Me, "numElements", Value, _numElements, fail)
            If Not fail Then
               _IsDirty = True
               _numElements = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <System.ComponentModel.Description(""), _
   XmlAttribute("ShowPaging")> _
   Public Property ShowPaging() As Boolean
      Get
         Return _ShowPaging
      End Get
      Set(ByVal Value As Boolean)
         If Not Value = _ShowPaging Then
            Dim fail As Boolean = False
            PropertyChange(Me, "ShowPaging", Value, _ShowPaging, fail)
            If Not fail Then
               _IsDirty = True
               _ShowPaging = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <XmlAttribute("cssHighlight"), _
    System.ComponentModel.Description("")> _
   Public Property cssHighlight() As String
      Get
         Return _cssHighlight
      End Get
      Set(ByVal Value As String)
         If Not Value = _cssHighlight Then
            Dim fail As Boolean = False
            PropertyChange(Me, "cssHighlight", Value, _cssHighlight, fail)
            If Not fail Then
               _IsDirty = True
               _cssHighlight = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <System.ComponentModel.Description(""), _
   XmlAttribute("AltColor1")> _
   Public Property AltColor1() As String
      Get
         Return _AltColor1
      End Get
      Set(ByVal Value As String)
         If Not Value = _AltColor1 Then
            Dim fail As Boolean = False
            PropertyChange(Me, "AltColor1", Value, _AltColor1, fail)
            If Not fail Then
               _IsDirty = True
               _AltColor1 = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <System.ComponentModel.Description(""), _
   XmlAttribute("AltColor2")> _
   Public Property AltColor2() As String
      Get
         Return _AltColor2
      End Get
      Set(ByVal Value As String)
         If Not Value = _AltColor2 Then
            Dim fail As Boolean = False
            PropertyChange(Me, "AltColor2", Value, _AltColor2, fail)
            If Not fail Then
               _IsDirty = True
               _AltColor2 = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <XmlAttribute("cssName"), _
    System.ComponentModel.Description("")> _
   Public Property cssName() As String
      Get
         Return _cssName
      End Get
      Set(ByVal Value As String)
         If Not Value = _cssName Then
            Dim fail As Boolean = False
            PropertyChange(Me, "cssName", Value, _cssName, fail)
            If Not fail Then
               _IsDirty = True
               _cssName = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <System.ComponentModel.Description(""), _
   XmlAttribute("cssDesc")> _
   Public Property cssDesc() As String
      Get
         Return _cssDesc
      End Get
      Set(ByVal Value As String)
         If Not Value = _cssDesc Then
            Dim fail As Boolean = False
            PropertyChange(Me, "cssDesc", Value, _cssDesc, fail)
            If Not fail Then
               _IsDirty = True
               _cssDesc = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <System.ComponentModel.Description(""), _
   XmlAttribute("cssImage")> _
   Public Property cssImage() As String
      Get
         Return _cssImage
      End Get
      Set(ByVal Value As String)
         If Not Value = _cssImage Then
            Dim fail As Boolean = False
            PropertyChange(Me, "cssImage", Value, _cssImage, fail)
            If Not fail Then
               _IsDirty = True
               _cssImage = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <XmlAttribute("cellPadding"), _
    System.ComponentModel.Description("")> _
   Public Property cellPadding() As Int32
      Get
         Return _cellPadding
      End Get
      Set(ByVal Value As Int32)
         If Not Value = _cellPadding Then
            Dim fail As Boolean = False
            PropertyChange(Me, "cellPadding", Value, _cellPadding, fail)
            If Not fail Then
               _IsDirty = True
               _cellPadding = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <System.ComponentModel.Description(""), _
   XmlAttribute("cellSpacing")> _
   Public Property cellSpacing() As Int32
      Get
         Return _cellSpacing
      End Get
      Set(ByVal Value As Int32)
         If Not Value = _cellSpacing Then
            Dim fail As Boolean = False
            PropertyChange(Me, "cellSpacing", Value, _cellSpacing, fail)
            If Not fail Then
               _IsDirty = True
               _cellSpacing = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <System.ComponentModel.Description(""), _
   XmlAttribute("ShowHeader")> _
   Public Property ShowHeader() As Boolean
      Get
         Return _ShowHeader
      End Get
      Set(ByVal Value As Boolean)
         If Not Value = _ShowHeader Then
            Dim fail As Boolean = False
            PropertyChange(Me, "ShowHeader", Value, _ShowHeader, fail)
            If Not fail Then
               _IsDirty = True
               _ShowHeader = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <System.ComponentModel.Description(""), _
   XmlAttribute("AutoActivate")> _
   Public Property AutoActivate() As Boolean
      Get
         Return _AutoActivate
      End Get
      Set(ByVal Value As Boolean)
         If Not Value = _AutoActivate Then
            Dim fail As Boolean = False
            PropertyChange(Me, "AutoActivate", Value, _AutoActivate, fail)
            If Not fail Then
               _IsDirty = True
               _AutoActivate = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <System.ComponentModel.Description(""), _
   XmlAttribute("ShowImage")> _
   Public Property ShowImage() As Boolean
      Get
         Return _ShowImage
      End Get
      Set(ByVal Value As Boolean)
         If Not Value = _ShowImage Then
            Dim fail As Boolean = False
            PropertyChange(Me, "ShowImage", Value, _ShowImage, fail)
            If Not fail Then
               _IsDirty = True
               _ShowImage = Value
               Validate()
            End If
         End If
      End Set
   End Property

#End Region

#Region " To / From Dataset "

   ''' <summary>
   ''' Builds a fresh single-table DataSet through CreateDataset and adds rows. With no array it
   ''' adds one row holding this instance's fields. With an array it adds one row per element, read
   ''' through the element's public properties, and this instance's own fields are not written. An
   ''' empty array yields the table with no rows. If any step throws, the error is reported and the
   ''' method returns Nothing.
   ''' </summary>
   Public Function ToDataSet(Optional ByRef objGroups As Groups() = Nothing) As DataSet
      Try
         Dim ds As DataSet
         ' If CreateDataset reports False, the If body is skipped and control reaches the end of
         ' the function, which returns Nothing just as the Catch does.
         If CreateDataset(ds) Then
            Dim dr As DataRow
            If objGroups Is Nothing Then
               dr = ds.Tables("Groups").NewRow
               dr("IDGroups") = _IDGroups
               dr("CreatedByUsersID") = _CreatedByUsersID
               dr("iName") = _iName
               dr("Title") = _Title
               dr("imgName") = _imgName
               dr("Description") = _Description
               dr("Release") = _Release
               dr("LastUpdated") = _LastUpdated
               dr("GroupSection") = _GroupSection
               dr("GroupType") = _GroupType
               dr("GroupItemID") = _GroupItemID
               dr("gIcon") = _gIcon
               dr("GroupElements") = _GroupElements
               dr("Sort") = _Sort
               dr("AuthorizedViewRoles") = _AuthorizedViewRoles
               dr("ShowTitle") = _ShowTitle
               dr("ShowDesc") = _ShowDesc
               dr("DescField") = _DescField
               dr("NameField") = _NameField
               dr("NameWidth") = _NameWidth
               dr("DescWidth") = _DescWidth
               dr("PortalID") = _PortalID
               dr("numElements") = _numElements
               dr("ShowPaging") = _ShowPaging
               dr("cssHighlight") = _cssHighlight
               dr("AltColor1") = _AltColor1
               dr("AltColor2") = _AltColor2
               dr("cssName") = _cssName
               dr("cssDesc") = _cssDesc
               dr("cssImage") = _cssImage
               dr("cellPadding") = _cellPadding
               dr("cellSpacing") = _cellSpacing
               dr("ShowHeader") = _ShowHeader
               dr("AutoActivate") = _AutoActivate
               dr("ShowImage") = _ShowImage
               ' Rows.Add checks the IDGroups primary key, which a lone row in a new table always
               ' satisfies.
               ds.Tables("Groups").Rows.Add(dr)
            Else
               Dim objGroup As Groups
               ' Two elements with the same ID make the second Rows.Add throw a
               ' ConstraintException, and an element that is Nothing throws when its ID is read.
               ' Either case ends in the Catch, so the caller gets Nothing rather than a DataSet
               ' holding the rows added so far.
               For Each objGroup In objGroups
                  dr = ds.Tables("Groups").NewRow
                  ' ID returns the same field as the IDGroups property, so the key column matches
                  ' what the single-row branch writes.
                  dr("IDGroups") = objGroup.ID
                  dr("CreatedByUsersID") = objGroup.CreatedByUsersID
                  dr("iName") = objGroup.iName
                  dr("Title") = objGroup.Title
                  dr("imgName") = objGroup.imgName
                  dr("Description") = objGroup.Description
                  dr("Release") = objGroup.Release
                  dr("LastUpdated") = objGroup.LastUpdated
                  dr("GroupSection") = objGroup.GroupSection
                  dr("GroupType") = objGroup.GroupType
                  dr("GroupItemID") = objGroup.GroupItemID
                  dr("gIcon") = objGroup.gIcon
                  dr("GroupElements") = objGroup.GroupElements
                  dr("Sort") = objGroup.Sort
                  dr("AuthorizedViewRoles") = objGroup.AuthorizedViewRoles
                  dr("ShowTitle") = objGroup.ShowTitle
                  dr("ShowDesc") = objGroup.ShowDesc
                  dr("DescField") = objGroup.DescField
                  dr("NameField") = objGroup.NameField
                  dr("NameWidth") = objGroup.NameWidth
                  dr("DescWidth") = objGroup.DescWidth
                  dr("PortalID") = objGroup.PortalID
                  dr("numElements") = objGroup.numElements
                  dr("ShowPaging") = objGroup.ShowPaging
                  dr("cssHighlight") = objGroup.cssHighlight
                  dr("AltColor1") = objGroup.AltColor1
                  dr("AltColor2") = objGroup.AltColor2
                  dr("cssName") = objGroup.cssName
                  dr("cssDesc") = objGroup.cssDesc
                  dr("cssImage") = objGroup.cssImage
                  dr("cellPadding") = objGroup.cellPadding
                  dr("cellSpacing") = objGroup.cellSpacing
                  dr("ShowHeader") = objGroup.ShowHeader
                  dr("AutoActivate") = objGroup.AutoActivate
                  dr("ShowImage") = objGroup.ShowImage
                  ds.Tables("Groups").Rows.Add(dr)
               Next
            End If
            Return ds
         End If
      Catch e As Exception
         ' ThrowErrors chooses between handing the exception to RaiseError and publishing it
         ' through ExceptionManager.Publish. On the publish path the caller learns of the failure
         ' only from the Nothing result.
         If ThrowErrors Then
            RaiseError(Me, e)
         Else
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(e)
         End If
         Return Nothing
      End Try
   End Function

   ''' <summary>
   ''' Reads the table at TableIndex back into objects. With objGroups left Nothing, only the first
   ''' row is copied into this instance. With any non-Nothing array, its old contents are discarded
   ''' and it is rebuilt with one new Groups per row. Returns True when at least one row was read,
   ''' and False for a Nothing DataSet, an empty table, a bad TableIndex or any exception during
   ''' reading.
   ''' </summary>
   Function FromDataSet(ByRef dsGroups As DataSet, _
               Optional ByRef objGroups As Groups() = Nothing, _
               Optional ByVal TableIndex As Int32 = 0) As Boolean
      If dsGroups Is Nothing Then Return False
      Dim result As Boolean = True
      Try
         ' A DataView with no filter or sort keeps the table's row order and by default leaves out
         ' rows whose state is Deleted, so dv.Count can be smaller than the table's Rows.Count.
         Dim dv As New DataView(dsGroups.Tables(TableIndex))
         If dv.Count > 0 Then
            Dim i As Int32 = 0
            Dim dr As DataRowView
            If objGroups Is Nothing Then
               ' Fields are assigned directly, not through the setters: loading sends no
               ' PropertyChange, does not set _IsDirty and does not run Validate. Each value
               ' converts implicitly from the Object the row returns. A DBNull in a column throws,
               ' the method returns False, and fields assigned before that column keep their new
               ' values.
               dr = dv(0)
               _IDGroups = dr("IDGroups")
               _CreatedByUsersID = dr("CreatedByUsersID")
               _iName = dr("iName")
               _Title = dr("Title")
               _imgName = dr("imgName")
               _Description = dr("Description")
               _Release = dr("Release")
               _LastUpdated = dr("LastUpdated")
               _GroupSection = dr("GroupSection")
               _GroupType = dr("GroupType")
               _GroupItemID = dr("GroupItemID")
               _gIcon = dr("gIcon")
               _GroupElements = dr("GroupElements")
               _Sort = dr("Sort")
               _AuthorizedViewRoles = dr("AuthorizedViewRoles")
               _ShowTitle = dr("ShowTitle")
               _ShowDesc = dr("ShowDesc")
               _DescField = dr("DescField")
               _NameField = dr("NameField")
               _NameWidth = dr("NameWidth")
               _DescWidth = dr("DescWidth")
               _PortalID = dr("PortalID")
               _numElements = dr("numElements")
               _ShowPaging = dr("ShowPaging")
               _cssHighlight = dr("cssHighlight")
               _AltColor1 = dr("AltColor1")
               _AltColor2 = dr("AltColor2")
               _cssName = dr("cssName")
               _cssDesc = dr("cssDesc")
               _cssImage = dr("cssImage")
               _cellPadding = dr("cellPadding")
               _cellSpacing = dr("cellSpacing")
               _ShowHeader = dr("ShowHeader")
               _AutoActivate = dr("AutoActivate")
               _ShowImage = dr("ShowImage")
            Else
               ' ReDim without Preserve. For 3 rows the array becomes indexes 0 to 2, all Nothing,
               ' replacing whatever the caller passed. Since objGroups is ByRef, the caller sees
               ' the new array.
               ReDim objGroups(dv.Count - 1)
               For Each dr In dv
                  ' Each element is a new object loaded through Fill, so it starts clean. This
                  ' instance is left untouched in this branch.
                  objGroups(i) = New Groups
                  ' Row values are passed by position as Objects and converted to each Fill
                  ' parameter's type at the call. The order must match Fill's parameter list
                  ' exactly, and a DBNull in any column throws here just as in the single-row
                  ' branch.
                  objGroups(i).Fill(dr("IDGroups"), dr("CreatedByUsersID"), dr("iName"), dr("Title"), dr("imgName"), dr("Description"), dr("Release"), dr("LastUpdated"), dr("GroupSection"), dr("GroupType"), dr("GroupItemID"), dr("gIcon"), dr("GroupElements"), dr("Sort"), dr("AuthorizedViewRoles"), dr("ShowTitle"), dr("ShowDesc"), dr("DescField"), dr("NameField"), dr("NameWidth"), dr("DescWidth"), dr("PortalID"), dr("numElements"), dr("ShowPaging"), dr("cssHighlight"), dr("AltColor1"), dr("AltColor2"), dr("cssName"), dr("cssDesc"), dr("cssImage"), dr("cellPadding"), dr("cellSpacing"), dr("ShowHeader"), dr("AutoActivate"), dr("ShowImage"))
                  i = i + 1
               Next
            End If
         Else
            ' An empty view also clears the caller's array reference. A caller that passed an
            ' array to ask for many rows gets Nothing back along with False.
            objGroups = Nothing
            result = False
         End If
      Catch e As Exception
         If ThrowErrors Then
            RaiseError(Me, e)
         Else
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(e)
         End If
         Return False
      End Try
      Return result
   End Function

   ''' <summary>
   ''' Builds a new DataSet holding one table named "Groups" whose 35 columns match the fields in
   ''' name, order and type, and it replaces whatever dsGroups referenced before. These column names
   ''' are the keys that ToDataSet, FromDataSet and the bag methods use to index rows, so a rename
   ''' here needs the same change in each of them.
   ''' </summary>
   Function CreateDataset(ByRef dsGroups As DataSet) As Boolean
      Dim result As Boolean = True
      Try
         dsGroups = New DataSet
         Dim dt As DataTable = dsGroups.Tables.Add("Groups")
         ' The IDGroups column is kept in a variable because it becomes the primary key below.
         ' System.Type.GetType("System.Int32") yields the same type as GetType(Int32).
         Dim dcIDGroups As DataColumn = dt.Columns.Add("IDGroups", System.Type.GetType("System.Int32"))
         dt.Columns.Add("CreatedByUsersID", System.Type.GetType("System.Int32"))
         dt.Columns.Add("iName", System.Type.GetType("System.String"))
         dt.Columns.Add("Title", System.Type.GetType("System.String"))
         dt.Columns.Add("imgName", System.Type.GetType("System.String"))
         dt.Columns.Add("Description", System.Type.GetType("System.String"))
         dt.Columns.Add("Release", System.Type.GetType("System.Int32"))
         dt.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
         dt.Columns.Add("GroupSection", System.Type.GetType("System.Int32"))
         dt.Columns.Add("GroupType", System.Type.GetType("System.Int32"))
         dt.Columns.Add("GroupItemID", System.Type.GetType("System.Int32"))
         dt.Columns.Add("gIcon", System.Type.GetType("System.String"))
         dt.Columns.Add("GroupElements", System.Type.GetType("System.Boolean"))
         dt.Columns.Add("Sort", System.Type.GetType("System.Int32"))
         dt.Columns.Add("AuthorizedViewRoles", System.Type.GetType("System.String"))
         dt.Columns.Add("ShowTitle", System.Type.GetType("System.Boolean"))
         dt.Columns.Add("ShowDesc", System.Type.GetType("System.Boolean"))
         dt.Columns.Add("DescField", System.Type.GetType("System.String"))
         dt.Columns.Add("NameField", System.Type.GetType("System.String"))
         dt.Columns.Add("NameWidth", System.Type.GetType("System.Int32"))
         dt.Columns.Add("DescWidth", System.Type.GetType("System.Int32"))
         dt.Columns.Add("PortalID", System.Type.GetType("System.Int32"))
         dt.Columns.Add("numElements", System.Type.GetType("System.Int32"))
         dt.Columns.Add("ShowPaging", System.Type.GetType("System.Boolean"))
         dt.Columns.Add("cssHighlight", System.Type.GetType("System.String"))
         dt.Columns.Add("AltColor1", System.Type.GetType("System.String"))
         dt.Columns.Add("AltColor2", System.Type.GetType("System.String"))
         dt.Columns.Add("cssName", System.Type.GetType("System.String"))
         dt.Columns.Add("cssDesc", System.Type.GetType("System.String"))
         dt.Columns.Add("cssImage", System.Type.GetType("System.String"))
         dt.Columns.Add("cellPadding", System.Type.GetType("System.Int32"))
         dt.Columns.Add("cellSpacing", System.Type.GetType("System.Int32"))
         dt.Columns.Add("ShowHeader", System.Type.GetType("System.Boolean"))
         dt.Columns.Add("AutoActivate", System.Type.GetType("System.Boolean"))
         dt.Columns.Add("ShowImage", System.Type.GetType("System.Boolean"))
         ' With IDGroups as the primary key, the table rejects a second row with an ID it already
         ' holds and supports lookup by ID through Rows.Find.
         dt.PrimaryKey = New DataColumn() { dcIDGroups }
      Catch e As Exception
         If ThrowErrors Then
            RaiseError(Me, e)
         Else
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(e)
         End If
         ' On failure dsGroups may already point at a partly built DataSet, because it was
         ' assigned first. Callers must rely on the False result, not on dsGroups being Nothing.
         Return False

      End Try
      ' Only reached when every column and the key were added without an exception, so the result
      ' here is True.
      Return result
   End Function

#End Region

#Region " To / From PropertyBag "

   ''' <summary>
   ''' Builds an editable bag through CreatePropertyBag and loads each spec's first value. The
   ''' values come from this instance's fields or, when objGroups is given, from that object's
   ''' public properties. The function name doubles as the return variable: passing it ByRef lets
   ''' CreatePropertyBag assign the new bag to it.
   ''' </summary>
   Function ToPropertyBag(Optional ByRef objGroups As Groups = Nothing, _
                          Optional ByVal DefaultProperty As String = Nothing, _
                          Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
      Try
         ' If CreatePropertyBag failed, it has already reported the error and set the bag to
         ' Nothing, so this returns Nothing without a second report.
         If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
         If objGroups Is Nothing Then
            ' First values are set for all 35 specs, by name, in the order CreatePropertyBag added
            ' them.
            ToPropertyBag.Properties.Item("IDGroups").InitializeValues(_IDGroups)
            ToPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
            ToPropertyBag.Properties.Item("iName").InitializeValues(_iName)
            ToPropertyBag.Properties.Item("Title").InitializeValues(_Title)
            ToPropertyBag.Properties.Item("imgName").InitializeValues(_imgName)
            ToPropertyBag.Properties.Item("Description").InitializeValues(_Description)
            ToPropertyBag.Properties.Item("Release").InitializeValues(_Release)
            ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(_LastUpdated)
            ToPropertyBag.Properties.Item("GroupSection").InitializeValues(_GroupSection)
            ToPropertyBag.Properties.Item("GroupType").InitializeValues(_GroupType)
            ToPropertyBag.Properties.Item("GroupItemID").InitializeValues(_GroupItemID)
            ToPropertyBag.Properties.Item("gIcon").InitializeValues(_gIcon)
            ToPropertyBag.Properties.Item("GroupElements").InitializeValues(_GroupElements)
            ToPropertyBag.Properties.Item("Sort").InitializeValues(_Sort)
            ToPropertyBag.Properties.Item("AuthorizedViewRoles").InitializeValues(_AuthorizedViewRoles)
            ToPropertyBag.Properties.Item("ShowTitle").InitializeValues(_ShowTitle)
            ToPropertyBag.Properties.Item("ShowDesc").InitializeValues(_ShowDesc)
            ToPropertyBag.Properties.Item("DescField").InitializeValues(_DescField)
            ToPropertyBag.Properties.Item("NameField").InitializeValues(_NameField)
            ToPropertyBag.Properties.Item("NameWidth").InitializeValues(_NameWidth)
            ToPropertyBag.Properties.Item("DescWidth").InitializeValues(_DescWidth)
            ToPropertyBag.Properties.Item("PortalID").InitializeValues(_PortalID)
            ToPropertyBag.Properties.Item("numElements").InitializeValues(_numElements)
            ToPropertyBag.Properties.Item("ShowPaging").InitializeValues(_ShowPaging)
            ToPropertyBag.Properties.Item("cssHighlight").InitializeValues(_cssHighlight)
            ToPropertyBag.Properties.Item("AltColor1").InitializeValues(_AltColor1)
            ToPropertyBag.Properties.Item("AltColor2").InitializeValues(_AltColor2)
            ToPropertyBag.Properties.Item("cssName").InitializeValues(_cssName)
            ToPropertyBag.Properties.Item("cssDesc").InitializeValues(_cssDesc)
            ToPropertyBag.Properties.Item("cssImage").InitializeValues(_cssImage)
            ToPropertyBag.Properties.Item("cellPadding").InitializeValues(_cellPadding)
            ToPropertyBag.Properties.Item("cellSpacing").InitializeValues(_cellSpacing)
            ToPropertyBag.Properties.Item("ShowHeader").InitializeValues(_ShowHeader)
            ToPropertyBag.Properties.Item("AutoActivate").InitializeValues(_AutoActivate)
            ToPropertyBag.Properties.Item("ShowImage").InitializeValues(_ShowImage)
         Else
            ' objGroups is ByRef only by declaration. It is read here, never replaced, so the
            ' caller's reference is unchanged.
            ToPropertyBag.Properties.Item("IDGroups").InitializeValues(objGroups.IDGroups)
            ToPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(objGroups.CreatedByUsersID)
            ToPropertyBag.Properties.Item("iName").InitializeValues(objGroups.iName)
            ToPropertyBag.Properties.Item("Title").InitializeValues(objGroups.Title)
            ToPropertyBag.Properties.Item("imgName").InitializeValues(objGroups.imgName)
            ToPropertyBag.Properties.Item("Description").InitializeValues(objGroups.Description)
            ToPropertyBag.Properties.Item("Release").InitializeValues(objGroups.Release)
            ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(objGroups.LastUpdated)
            ToPropertyBag.Properties.Item("GroupSection").InitializeValues(objGroups.GroupSection)
            ToPropertyBag.Properties.Item("GroupType").InitializeValues(objGroups.GroupType)
            ToPropertyBag.Properties.Item("GroupItemID").InitializeValues(objGroups.GroupItemID)
            ToPropertyBag.Properties.Item("gIcon").InitializeValues(objGroups.gIcon)
            ToPropertyBag.Properties.Item("GroupElements").InitializeValues(objGroups.GroupElements)
            ToPropertyBag.Properties.Item("Sort").InitializeValues(objGroups.Sort)
            ToPropertyBag.Properties.Item("AuthorizedViewRoles").InitializeValues(objGroups.AuthorizedViewRoles)
            ToPropertyBag.Properties.Item("ShowTitle").InitializeValues(objGroups.ShowTitle)
            ToPropertyBag.Properties.Item("ShowDesc").InitializeValues(objGroups.ShowDesc)
            ToPropertyBag.Properties.Item("DescField").InitializeValues(objGroups.DescField)
            ToPropertyBag.Properties.Item("NameField").InitializeValues(objGroups.NameField)
            ToPropertyBag.Properties.Item("NameWidth").InitializeValues(objGroups.NameWidth)
            ToPropertyBag.Properties.Item("DescWidth").InitializeValues(objGroups.DescWidth)
            ToPropertyBag.Properties.Item("PortalID").InitializeValues(objGroups.PortalID)
            ToPropertyBag.Properties.Item("numElements").InitializeValues(objGroups.numElements)
            ToPropertyBag.Properties.Item("ShowPaging").InitializeValues(objGroups.ShowPaging)
            ToPropertyBag.Properties.Item("cssHighlight").InitializeValues(objGroups.cssHighlight)
            ToPropertyBag.Properties.Item("AltColor1").InitializeValues(objGroups.AltColor1)
            ToPropertyBag.Properties.Item("AltColor2").InitializeValues(objGroups.AltColor2)
            ToPropertyBag.Properties.Item("cssName").InitializeValues(objGroups.cssName)
            ToPropertyBag.Properties.Item("cssDesc").InitializeValues(objGroups.cssDesc)
            ToPropertyBag.Properties.Item("cssImage").InitializeValues(objGroups.cssImage)
            ToPropertyBag.Properties.Item("cellPadding").InitializeValues(objGroups.cellPadding)
            ToPropertyBag.Properties.Item("cellSpacing").InitializeValues(objGroups.cellSpacing)
            ToPropertyBag.Properties.Item("ShowHeader").InitializeValues(objGroups.ShowHeader)
            ToPropertyBag.Properties.Item("AutoActivate").InitializeValues(objGroups.AutoActivate)
            ToPropertyBag.Properties.Item("ShowImage").InitializeValues(objGroups.ShowImage)
         End If
      Catch e As Exception
         If ThrowErrors Then
            RaiseError(Me, e)
         Else
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(e)
         End If
         Return Nothing
      End Try
   End Function

   ''' <summary>
   ''' Builds the same editable bag as the object overload, but takes the first values from row
   ''' RowIndex of the table at TableIndex. Values are passed as Objects straight from the row,
   ''' without conversion, so a DBNull reaches InitializeValues unchanged.
   ''' </summary>
   Function ToPropertyBag(ByRef dsGroups As DataSet, _
                          Optional ByVal RowIndex As Int32 = 0, _
                          Optional ByVal TableIndex As Int32 = 0, _
                          Optional ByVal DefaultProperty As String = Nothing, _
                          Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
      ' With no DataSet it returns a bag from CreatePropertyBag called with Nothing for both
      ' settings. DefaultProperty becomes "IDGroups" and DisplayProperty Nothing, whatever the
      ' caller passed, and no values are loaded.
      If dsGroups Is Nothing Then Return CreatePropertyBag(ToPropertyBag, Nothing, Nothing)
      Dim result As Boolean = True
      Try
         If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
         Dim dv As New DataView(dsGroups.Tables(TableIndex))
         ' A RowIndex at or past the row count is not an error. With 3 rows, RowIndex 3 fails this
         ' test and the bag comes back with its specs but no values. A negative RowIndex passes
         ' the test and makes dv(RowIndex) throw, so the method returns Nothing.
         If dv.Count > RowIndex Then
            Dim dr As DataRowView = dv(RowIndex)
            ToPropertyBag.Properties.Item("IDGroups").InitializeValues(dr("IDGroups"))
            ToPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(dr("CreatedByUsersID"))
            ToPropertyBag.Properties.Item("iName").InitializeValues(dr("iName"))
            ToPropertyBag.Properties.Item("Title").InitializeValues(dr("Title"))
            ToPropertyBag.Properties.Item("imgName").InitializeValues(dr("imgName"))
            ToPropertyBag.Properties.Item("Description").InitializeValues(dr("Description"))
            ToPropertyBag.Properties.Item("Release").InitializeValues(dr("Release"))
            ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(dr("LastUpdated"))
            ToPropertyBag.Properties.Item("GroupSection").InitializeValues(dr("GroupSection"))
            ToPropertyBag.Properties.Item("GroupType").InitializeValues(dr("GroupType"))
            ToPropertyBag.Properties.Item("GroupItemID").InitializeValues(dr("GroupItemID"))
            ToPropertyBag.Properties.Item("gIcon").InitializeValues(dr("gIcon"))
            ToPropertyBag.Properties.Item("GroupElements").InitializeValues(dr("GroupElements"))
            ToPropertyBag.Properties.Item("Sort").InitializeValues(dr("Sort"))
            ToPropertyBag.Properties.Item("AuthorizedViewRoles").InitializeValues(dr("AuthorizedViewRoles"))
            ToPropertyBag.Properties.Item("ShowTitle").InitializeValues(dr("ShowTitle"))
            ToPropertyBag.Properties.Item("ShowDesc").InitializeValues(dr("ShowDesc"))
            ToPropertyBag.Properties.Item("DescField").InitializeValues(dr("DescField"))
            ToPropertyBag.Properties.Item("NameField").InitializeValues(dr("NameField"))
            ToPropertyBag.Properties.Item("NameWidth").InitializeValues(dr("NameWidth"))
            ToPropertyBag.Properties.Item("DescWidth").InitializeValues(dr("DescWidth"))
            ToPropertyBag.Properties.Item("PortalID").InitializeValues(dr("PortalID"))
            ToPropertyBag.Properties.Item("numElements").InitializeValues(dr("numElements"))
            ToPropertyBag.Properties.Item("ShowPaging").InitializeValues(dr("ShowPaging"))
            ToPropertyBag.Properties.Item("cssHighlight").InitializeValues(dr("cssHighlight"))
            ToPropertyBag.Properties.Item("AltColor1").InitializeValues(dr("AltColor1"))
            ToPropertyBag.Properties.Item("AltColor2").InitializeValues(dr("AltColor2"))
            ToPropertyBag.Properties.Item("cssName").InitializeValues(dr("cssName"))
            ToPropertyBag.Properties.Item("cssDesc").InitializeValues(dr("cssDesc"))
            ToPropertyBag.Properties.Item("cssImage").InitializeValues(dr("cssImage"))
            ToPropertyBag.Properties.Item("cellPadding").InitializeValues(dr("cellPadding"))
            ToPropertyBag.Properties.Item("cellSpacing").InitializeValues(dr("cellSpacing"))
            ToPropertyBag.Properties.Item("ShowHeader").InitializeValues(dr("ShowHeader"))
            ToPropertyBag.Properties.Item("AutoActivate").InitializeValues(dr("AutoActivate"))
            ToPropertyBag.Properties.Item("ShowImage").InitializeValues(dr("ShowImage"))
         End If
      Catch e As Exception
         If ThrowErrors Then
            RaiseError(Me, e)
         Else
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(e)
         End If
         Return Nothing
      End Try

   End Function
   ''' <summary>
   ''' Matches the DataSet overload of ToPropertyBag except that the bag comes from CreatePreviewBag
   ''' with read-only set to True. Its string fields are therefore described with role specs and the
   ''' whole bag is read-only. The RowIndex and TableIndex rules are the same.
   ''' </summary>
   Function ToPreviewBag(ByRef dsGroups As DataSet, _
                          Optional ByVal RowIndex As Int32 = 0, _
                          Optional ByVal TableIndex As Int32 = 0, _
                          Optional ByVal DefaultProperty As String = Nothing, _
                          Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
      ' The no-DataSet shortcut calls CreatePropertyBag, not CreatePreviewBag, so this case
      ' returns the editable layout with no values, not a read-only preview bag.
      If dsGroups Is Nothing Then Return CreatePropertyBag(ToPreviewBag, Nothing, Nothing)
      Dim result As Boolean = True
      Try
         If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
         Dim dv As New DataView(dsGroups.Tables(TableIndex))
         ' As in ToPropertyBag, a RowIndex at or beyond the row count returns the preview bag
         ' without values, while a negative one throws and yields Nothing.
         If dv.Count > RowIndex Then
            Dim dr As DataRowView = dv(RowIndex)
            ToPreviewBag.Properties.Item("IDGroups").InitializeValues(dr("IDGroups"))
            ToPreviewBag.Properties.Item("CreatedByUsersID").InitializeValues(dr("CreatedByUsersID"))
            ToPreviewBag.Properties.Item("iName").InitializeValues(dr("iName"))
            ToPreviewBag.Properties.Item("Title").InitializeValues(dr("Title"))
            ToPreviewBag.Properties.Item("imgName").InitializeValues(dr("imgName"))
            ToPreviewBag.Properties.Item("Description").InitializeValues(dr("Description"))
            ToPreviewBag.Properties.Item("Release").InitializeValues(dr("Release"))
            ToPreviewBag.Properties.Item("LastUpdated").InitializeValues(dr("LastUpdated"))
            ToPreviewBag.Properties.Item("GroupSection").InitializeValues(dr("GroupSection"))
            ToPreviewBag.Properties.Item("GroupType").InitializeValues(dr("GroupType"))
            ToPreviewBag.Properties.Item("GroupItemID").InitializeValues(dr("GroupItemID"))
            ToPreviewBag.Properties.Item("gIcon").InitializeValues(dr("gIcon"))
            ToPreviewBag.Properties.Item("GroupElements").InitializeValues(dr("GroupElements"))
            ToPreviewBag.Properties.Item("Sort").InitializeValues(dr("Sort"))
            ToPreviewBag.Properties.Item("AuthorizedViewRoles").InitializeValues(dr("AuthorizedViewRoles"))
            ToPreviewBag.Properties.Item("ShowTitle").InitializeValues(dr("ShowTitle"))
            ToPreviewBag.Properties.Item("ShowDesc").InitializeValues(dr("ShowDesc"))
            ToPreviewBag.Properties.Item("DescField").InitializeValues(dr("DescField"))
            ToPreviewBag.Properties.Item("NameField").InitializeValues(dr("NameField"))
            ToPreviewBag.Properties.Item("NameWidth").InitializeValues(dr("NameWidth"))
            ToPreviewBag.Properties.Item("DescWidth").InitializeValues(dr("DescWidth"))
            ToPreviewBag.Properties.Item("PortalID").InitializeValues(dr("PortalID"))
            ToPreviewBag.Properties.Item("numElements").InitializeValues(dr("numElements"))
            ToPreviewBag.Properties.Item("ShowPaging").InitializeValues(dr("ShowPaging"))
            ToPreviewBag.Properties.Item("cssHighlight").InitializeValues(dr("cssHighlight"))
            ToPreviewBag.Properties.Item("AltColor1").InitializeValues(dr("AltColor1"))
            ToPreviewBag.Properties.Item("AltColor2").InitializeValues(dr("AltColor2"))
            ToPreviewBag.Properties.Item("cssName").InitializeValues(dr("cssName"))
            ToPreviewBag.Properties.Item("cssDesc").InitializeValues(dr("cssDesc"))
            ToPreviewBag.Properties.Item("cssImage").InitializeValues(dr("cssImage"))
            ToPreviewBag.Properties.Item("cellPadding").InitializeValues(dr("cellPadding"))
            ToPreviewBag.Properties.Item("cellSpacing").InitializeValues(dr("cellSpacing"))
            ToPreviewBag.Properties.Item("ShowHeader").InitializeValues(dr("ShowHeader"))
            ToPreviewBag.Properties.Item("AutoActivate").InitializeValues(dr("AutoActivate"))
            ToPreviewBag.Properties.Item("ShowImage").InitializeValues(dr("ShowImage"))
         End If
      Catch e As Exception
         If ThrowErrors Then
            RaiseError(Me, e)
         Else
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(e)
         End If
         Return Nothing
      End Try

   End Function
   ''' <summary>
   ''' Creates one read-only preview bag per row of the table and returns them in a Hashtable whose
   ''' keys are the bags and whose values are captions. A Nothing DataSet gives an empty Hashtable.
   ''' If creating a bag fails, the method returns Nothing. Any exception while filling gives a new
   ''' empty Hashtable.
   ''' </summary>
   Public Function ToPreviewBags(ByRef dsGroups As DataSet, _
                                 Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, _
                                 Optional ByVal TableIndex As Int32 = 0, _
                                 Optional ByVal DefaultProperty As String = Nothing, _
                                 Optional ByVal DisplayProperty As String = Nothing) As Hashtable
      Dim result As New Hashtable
      If dsGroups Is Nothing Then Return result
      Try
         Dim dv As New DataView(dsGroups.Tables(TableIndex))
         Dim dr As DataRowView
         ' Rows are visited in view order, but a Hashtable keeps no insertion order, so code
         ' enumerating the result cannot count on the table's order.
         For Each dr In dv
            Dim pb As beldaVan.Core.Support.PropertyBag
            ' Each row gets its own new bag because each one becomes a separate key. The Nothing
            ' return here discards bags already added for earlier rows.
            If CreatePreviewBag(pb, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            pb.Properties.Item("IDGroups").InitializeValues(dr("IDGroups"))
            pb.Properties.Item("CreatedByUsersID").InitializeValues(dr("CreatedByUsersID"))
            pb.Properties.Item("iName").InitializeValues(dr("iName"))
            pb.Properties.Item("Title").InitializeValues(dr("Title"))
            pb.Properties.Item("imgName").InitializeValues(dr("imgName"))
            pb.Properties.Item("Description").InitializeValues(dr("Description"))
            pb.Properties.Item("Release").InitializeValues(dr("Release"))
            pb.Properties.Item("LastUpdated").InitializeValues(dr("LastUpdated"))
            pb.Properties.Item("GroupSection").InitializeValues(dr("GroupSection"))
            pb.Properties.Item("GroupType").InitializeValues(dr("GroupType"))
            pb.Properties.Item("GroupItemID").InitializeValues(dr("GroupItemID"))
            pb.Properties.Item("gIcon").InitializeValues(dr("gIcon"))
            pb.Properties.Item("GroupElements").InitializeValues(dr("GroupElements"))
            pb.Properties.Item("Sort").InitializeValues(dr("Sort"))
            pb.Properties.Item("AuthorizedViewRoles").InitializeValues(dr("AuthorizedViewRoles"))
            pb.Properties.Item("ShowTitle").InitializeValues(dr("ShowTitle"))
            pb.Properties.Item("ShowDesc").InitializeValues(dr("ShowDesc"))
            pb.Properties.Item("DescField").InitializeValues(dr("DescField"))
            pb.Properties.Item("NameField").InitializeValues(dr("NameField"))
            pb.Properties.Item("NameWidth").InitializeValues(dr("NameWidth"))
            pb.Properties.Item("DescWidth").InitializeValues(dr("DescWidth"))
            pb.Properties.Item("PortalID").InitializeValues(dr("PortalID"))
            pb.Properties.Item("numElements").InitializeValues(dr("numElements"))
            pb.Properties.Item("ShowPaging").InitializeValues(dr("ShowPaging"))
            pb.Properties.Item("cssHighlight").InitializeValues(dr("cssHighlight"))
            pb.Properties.Item("AltColor1").InitializeValues(dr("AltColor1"))
            pb.Properties.Item("AltColor2").InitializeValues(dr("AltColor2"))
            pb.Properties.Item("cssName").InitializeValues(dr("cssName"))
            pb.Properties.Item("cssDesc").InitializeValues(dr("cssDesc"))
            pb.Properties.Item("cssImage").InitializeValues(dr("cssImage"))
            pb.Properties.Item("cellPadding").InitializeValues(dr("cellPadding"))
            pb.Properties.Item("cellSpacing").InitializeValues(dr("cellSpacing"))
            pb.Properties.Item("ShowHeader").InitializeValues(dr("ShowHeader"))
            pb.Properties.Item("AutoActivate").InitializeValues(dr("AutoActivate"))
            pb.Properties.Item("ShowImage").InitializeValues(dr("ShowImage"))
            ' The caption comes from aHash when aHash has an entry keyed by the row's ID as text:
            ' ID 7 looks up "7". Otherwise the row's Title is used. AndAlso keeps ContainsKey from
            ' being called when aHash is Nothing.
            If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(dr("IDGroups"))) Then
               result.Add(pb, aHash.Items(CStr(dr("IDGroups"))).value)
            Else
               result.Add(pb, dr("Title"))
            End If
         Next
      Catch e As Exception
         If ThrowErrors Then
            RaiseError(Me, e)
         Else
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(e)
         End If
         ' Any exception replaces the partly filled result with a new empty Hashtable, so callers
         ' never receive some rows without the rest.
         Return New Hashtable
      End Try
      Return result
   End Function

   ''' <summary>
   ''' Copies bag values back into an object. With no target they go straight into this instance's
   ''' fields, with no notification or dirty mark. With a target they go through its property
   ''' setters: each changed value triggers PropertyChange, sets _IsDirty and runs Validate on that
   ''' object, and unchanged values are skipped. Returns False for a Nothing bag or any exception,
   ''' otherwise True.
   ''' </summary>
   Function FromPropertyBag(ByRef pbGroups As beldaVan.Core.Support.PropertyBag, _
                            Optional ByRef objGroups As Groups = Nothing, _
                            Optional ByVal CreateIfNothing As Boolean = False) As Boolean
      If pbGroups Is Nothing Then Return False
      Dim result As Boolean = True
      Try
         ' With CreateIfNothing True and no target, a new Groups is created and, since objGroups
         ' is ByRef, handed back to the caller. The load then fills that new object through its
         ' setters instead of this one. And evaluates both sides, which does no harm because both
         ' are plain checks.
         If CreateIfNothing And objGroups Is Nothing Then objGroups = New Groups
         If objGroups Is Nothing Then
            ' Values are converted with CInt, CStr, CBool and CType. Under VB rules a Value of
            ' Nothing becomes 0, Nothing, False or DateTime.MinValue rather than throwing. A value
            ' that cannot convert, such as non-numeric text for an Int32 field, throws and returns
            ' False, leaving earlier fields already overwritten.
            _IDGroups = CInt(pbGroups.Properties.Item("IDGroups").Value)
            ' CreatedByUsersID, GroupItemID and PortalID are read through RawValue.ToInt32()
            ' instead of CInt on Value, and both branches do the same, so a change to one branch
            ' should be mirrored in the other.
            _CreatedByUsersID = pbGroups.Properties.Item("CreatedByUsersID").RawValue.ToInt32()
            _iName = CStr(pbGroups.Properties.Item("iName").Value)
            _Title = CStr(pbGroups.Properties.Item("Title").Value)
            _imgName = CStr(pbGroups.Properties.Item("imgName").Value)
            _Description = CStr(pbGroups.Properties.Item("Description").Value)
            _Release = CInt(pbGroups.Properties.Item("Release").Value)
            _LastUpdated = CType(pbGroups.Properties.Item("LastUpdated").Value, DateTime)
            _GroupSection = CInt(pbGroups.Properties.Item("GroupSection").Value)
            _GroupType = CInt(pbGroups.Properties.Item("GroupType").Value)
            _GroupItemID = pbGroups.Properties.Item("GroupItemID").RawValue.ToInt32()
            _gIcon = CStr(pbGroups.Properties.Item("gIcon").Value)
            _GroupElements = CBool(pbGroups.Properties.Item("GroupElements").Value)
            _Sort = CInt(pbGroups.Properties.Item("Sort").Value)
            _AuthorizedViewRoles = CStr(pbGroups.Properties.Item("AuthorizedViewRoles").Value)
            _ShowTitle = CBool(pbGroups.Properties.Item("ShowTitle").Value)
            _ShowDesc = CBool(pbGroups.Properties.Item("ShowDesc").Value)
            _DescField = CStr(pbGroups.Properties.Item("DescField").Value)
            _NameField = CStr(pbGroups.Properties.Item("NameField").Value)
            _NameWidth = CInt(pbGroups.Properties.Item("NameWidth").Value)
            _DescWidth = CInt(pbGroups.Properties.Item("DescWidth").Value)
            _PortalID = pbGroups.Properties.Item("PortalID").RawValue.ToInt32()
            _numElements = CInt(pbGroups.Properties.Item("numElements").Value)
            _ShowPaging = CBool(pbGroups.Properties.Item("ShowPaging").Value)
            _cssHighlight = CStr(pbGroups.Properties.Item("cssHighlight").Value)
            _AltColor1 = CStr(pbGroups.Properties.Item("AltColor1").Value)
            _AltColor2 = CStr(pbGroups.Properties.Item("AltColor2").Value)
            _cssName = CStr(pbGroups.Properties.Item("cssName").Value)
            _cssDesc = CStr(pbGroups.Properties.Item("cssDesc").Value)
            _cssImage = CStr(pbGroups.Properties.Item("cssImage").Value)
            _cellPadding = CInt(pbGroups.Properties.Item("cellPadding").Value)
            _cellSpacing = CInt(pbGroups.Properties.Item("cellSpacing").Value)
            _ShowHeader = CBool(pbGroups.Properties.Item("ShowHeader").Value)
            _AutoActivate = CBool(pbGroups.Properties.Item("AutoActivate").Value)
            _ShowImage = CBool(pbGroups.Properties.Item("ShowImage").Value)
         Else
            ' Assigning IDGroups goes through the ID setter. If PropertyChange sets fail for any
            ' property, that property stays unchanged, the remaining assignments still run, and
            ' the method still returns True.
            objGroups.IDGroups = CInt(pbGroups.Properties.Item("IDGroups").Value)
            objGroups.CreatedByUsersID = pbGroups.Properties.Item("CreatedByUsersID").RawValue.ToInt32()
            objGroups.iName = CStr(pbGroups.Properties.Item("iName").Value)
            objGroups.Title = CStr(pbGroups.Properties.Item("Title").Value)
            objGroups.imgName = CStr(pbGroups.Properties.Item("imgName").Value)
            objGroups.Description = CStr(pbGroups.Properties.Item("Description").Value)
            objGroups.Release = CInt(pbGroups.Properties.Item("Release").Value)
            objGroups.LastUpdated = CType(pbGroups.Properties.Item("LastUpdated").Value, DateTime)
            objGroups.GroupSection = CInt(pbGroups.Properties.Item("GroupSection").Value)
            objGroups.GroupType = CInt(pbGroups.Properties.Item("GroupType").Value)
            objGroups.GroupItemID = pbGroups.Properties.Item("GroupItemID").RawValue.ToInt32()
            objGroups.gIcon = CStr(pbGroups.Properties.Item("gIcon").Value)
            objGroups.GroupElements = CBool(pbGroups.Properties.Item("GroupElements").Value)
            objGroups.Sort = CInt(pbGroups.Properties.Item("Sort").Value)
            objGroups.AuthorizedViewRoles = CStr(pbGroups.Properties.Item("AuthorizedViewRoles").Value)
            objGroups.ShowTitle = CBool(pbGroups.Properties.Item("ShowTitle").Value)
            objGroups.ShowDesc = CBool(pbGroups.Properties.Item("ShowDesc").Value)
            objGroups.DescField = CStr(pbGroups.Properties.Item("DescField").Value)
            objGroups.NameField = CStr(pbGroups.Properties.Item("NameField").Value)
            objGroups.NameWidth = CInt(pbGroups.Properties.Item("NameWidth").Value)
            objGroups.DescWidth = CInt(pbGroups.Properties.Item("DescWidth").Value)
            objGroups.PortalID = pbGroups.Properties.Item("PortalID").RawValue.ToInt32()
            objGroups.numElements = CInt(pbGroups.Properties.Item("numElements").Value)
            objGroups.ShowPaging = CBool(pbGroups.Properties.Item("ShowPaging").Value)
            objGroups.cssHighlight = CStr(pbGroups.Properties.Item("cssHighlight").Value)
            objGroups.AltColor1 = CStr(pbGroups.Properties.Item("AltColor1").Value)
            objGroups.AltColor2 = CStr(pbGroups.Properties.Item("AltColor2").Value)
            objGroups.cssName = CStr(pbGroups.Properties.Item("cssName").Value)
            objGroups.cssDesc = CStr(pbGroups.Properties.Item("cssDesc").Value)
            objGroups.cssImage = CStr(pbGroups.Properties.Item("cssImage").Value)
            objGroups.cellPadding = CInt(pbGroups.Properties.Item("cellPadding").Value)
            objGroups.cellSpacing = CInt(pbGroups.Properties.Item("cellSpacing").Value)
            objGroups.ShowHeader = CBool(pbGroups.Properties.Item("ShowHeader").Value)
            objGroups.AutoActivate = CBool(pbGroups.Properties.Item("AutoActivate").Value)
            objGroups.ShowImage = CBool(pbGroups.Properties.Item("ShowImage").Value)
         End If
      Catch e As Exception
         If ThrowErrors Then
            RaiseError(Me, e)
         Else
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(e)
         End If
         Return False
      End Try
      Return result
   End Function

   ''' <summary>
   ''' Builds a new editable bag that describes all 35 fields. Each spec's title, category and
   ''' description come from the definition LoadProperties registered under the same name. The bag
   ''' is both returned and stored in pbBag, so callers can use either.
   ''' </summary>
   Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, _
                              Optional ByVal DefaultProperty As String = Nothing, _
                              Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
      Try
         pbBag = New beldaVan.Core.Support.PropertyBag
         Dim psItem As beldaVan.Core.Support.PropertySpec
         psItem = New beldaVan.Core.Support.PropertySpec("IDGroups", Properties("IDGroups").Title, GetType(Int32), Properties("IDGroups").Category, Properties("IDGroups").Description)
         ' IDGroups is the only spec marked read-only, so the key is shown but not edited.
         ' DefaultProperty falls back to "IDGroups" when the caller passes Nothing, while
         ' DisplayProperty is stored as given, Nothing included.
         psItem.IsReadOnly = True
         pbBag.DisplayProperty = DisplayProperty
         If DefaultProperty Is Nothing Then
            pbBag.DefaultProperty = "IDGroups"
         Else
            pbBag.DefaultProperty = DefaultProperty
         End If
         pbBag.Properties.Add(psItem)
         ' CreatedByUsersID gets PropertyUserSpec and AuthorizedViewRoles gets PropertyRoleSpec.
         ' The other strings get PropertyTextSpec with an empty string and a per-field number as
         ' extra arguments. Numeric, date and Boolean fields get plain PropertySpec with their
         ' field type.
         psItem = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Int32), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyTextSpec("iName", Properties("iName").Title, GetType(String), Properties("iName").Category, Properties("iName").Description, "", 100)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, "", 200)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyTextSpec("imgName", Properties("imgName").Title, GetType(String), Properties("imgName").Category, Properties("imgName").Description, "", 400)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyTextSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, "", 1000)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Int32), Properties("Release").Category, Properties("Release").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("GroupSection", Properties("GroupSection").Title, GetType(Int32), Properties("GroupSection").Category, Properties("GroupSection").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("GroupType", Properties("GroupType").Title, GetType(Int32), Properties("GroupType").Category, Properties("GroupType").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("GroupItemID", Properties("GroupItemID").Title, GetType(Int32), Properties("GroupItemID").Category, Properties("GroupItemID").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyTextSpec("gIcon", Properties("gIcon").Title, GetType(String), Properties("gIcon").Category, Properties("gIcon").Description, "", 400)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("GroupElements", Properties("GroupElements").Title, GetType(Boolean), Properties("GroupElements").Category, Properties("GroupElements").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("Sort", Properties("Sort").Title, GetType(Int32), Properties("Sort").Category, Properties("Sort").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyRoleSpec("AuthorizedViewRoles", Properties("AuthorizedViewRoles").Title, GetType(String), Properties("AuthorizedViewRoles").Category, Properties("AuthorizedViewRoles").Description, True)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("ShowTitle", Properties("ShowTitle").Title, GetType(Boolean), Properties("ShowTitle").Category, Properties("ShowTitle").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("ShowDesc", Properties("ShowDesc").Title, GetType(Boolean), Properties("ShowDesc").Category, Properties("ShowDesc").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyTextSpec("DescField", Properties("DescField").Title, GetType(String), Properties("DescField").Category, Properties("DescField").Description, "", 150)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyTextSpec("NameField", Properties("NameField").Title, GetType(String), Properties("NameField").Category, Properties("NameField").Description, "", 150)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("NameWidth", Properties("NameWidth").Title, GetType(Int32), Properties("NameWidth").Category, Properties("NameWidth").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("DescWidth", Properties("DescWidth").Title, GetType(Int32), Properties("DescWidth").Category, Properties("DescWidth").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Int32), Properties("PortalID").Category, Properties("PortalID").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("numElements", Properties("numElements").Title, GetType(Int32), Properties("numElements").Category, Properties("numElements").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("ShowPaging", Properties("ShowPaging").Title, GetType(Boolean), Properties("ShowPaging").Category, Properties("ShowPaging").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyTextSpec("cssHighlight", Properties("cssHighlight").Title, GetType(String), Properties("cssHighlight").Category, Properties("cssHighlight").Description, "", 50)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyTextSpec("AltColor1", Properties("AltColor1").Title, GetType(String), Properties("AltColor1").Category, Properties("AltColor1").Description, "", 50)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyTextSpec("AltColor2", Properties("AltColor2").Title, GetType(String), Properties("AltColor2").Category, Properties("AltColor2").Description, "", 50)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyTextSpec("cssName", Properties("cssName").Title, GetType(String), Properties("cssName").Category, Properties("cssName").Description, "", 50)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyTextSpec("cssDesc", Properties("cssDesc").Title, GetType(String), Properties("cssDesc").Category, Properties("cssDesc").Description, "", 50)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyTextSpec("cssImage", Properties("cssImage").Title, GetType(String), Properties("cssImage").Category, Properties("cssImage").Description, "", 50)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("cellPadding", Properties("cellPadding").Title, GetType(Int32), Properties("cellPadding").Category, Properties("cellPadding").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("cellSpacing", Properties("cellSpacing").Title, GetType(Int32), Properties("cellSpacing").Category, Properties("cellSpacing").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("ShowHeader", Properties("ShowHeader").Title, GetType(Boolean), Properties("ShowHeader").Category, Properties("ShowHeader").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("AutoActivate", Properties("AutoActivate").Title, GetType(Boolean), Properties("AutoActivate").Category, Properties("AutoActivate").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("ShowImage", Properties("ShowImage").Title, GetType(Boolean), Properties("ShowImage").Category, Properties("ShowImage").Description)
         pbBag.Properties.Add(psItem)
      Catch e As Exception
         If ThrowErrors Then
            RaiseError(Me, e)
         Else
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(e)
         End If
         ' Clearing pbBag on failure is what the Is Nothing tests in ToPropertyBag rely on to stop
         ' early. The exception has already been reported above, so callers should not report it
         ' again.
         pbBag = Nothing
      End Try
      Return pbBag
   End Function

   ''' <summary>
   ''' Builds the preview counterpart of CreatePropertyBag, with the same names, types and order and
   ''' the same read-only IDGroups spec and DefaultProperty fallback. It differs in two ways: string
   ''' fields use PropertyRoleSpec with True, and the bag's IsReadOnly comes from the parameter,
   ''' True by default. On failure pbBag is set to Nothing and Nothing is returned.
   ''' </summary>
   Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, _
                  Optional ByVal IsReadOnly As Boolean = True, _
                  Optional ByVal DefaultProperty As String = Nothing, _
                  Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
      Try
         pbBag = New beldaVan.Core.Support.PropertyBag
         Dim psItem As beldaVan.Core.Support.PropertySpec
         psItem = New beldaVan.Core.Support.PropertySpec("IDGroups", Properties("IDGroups").Title, GetType(Int32), Properties("IDGroups").Category, Properties("IDGroups").Description)
         psItem.IsReadOnly = True
         pbBag.DisplayProperty = DisplayProperty
         If DefaultProperty Is Nothing Then
            pbBag.DefaultProperty = "IDGroups"
         Else
            pbBag.DefaultProperty = DefaultProperty
         End If
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Int32), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
         pbBag.Properties.Add(psItem)
         ' From here on, every String field from iName through cssImage uses PropertyRoleSpec with
         ' True. CreatePropertyBag used PropertyTextSpec for all of them except
         ' AuthorizedViewRoles.
         psItem = New beldaVan.Core.Support.PropertyRoleSpec("iName", Properties("iName").Title, GetType(String), Properties("iName").Category, Properties("iName").Description, True)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyRoleSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyRoleSpec("imgName", Properties("imgName").Title, GetType(String), Properties("imgName").Category, Properties("imgName").Description, True)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyRoleSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, True)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Int32), Properties("Release").Category, Properties("Release").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("GroupSection", Properties("GroupSection").Title, GetType(Int32), Properties("GroupSection").Category, Properties("GroupSection").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("GroupType", Properties("GroupType").Title, GetType(Int32), Properties("GroupType").Category, Properties("GroupType").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("GroupItemID", Properties("GroupItemID").Title, GetType(Int32), Properties("GroupItemID").Category, Properties("GroupItemID").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyRoleSpec("gIcon", Properties("gIcon").Title, GetType(String), Properties("gIcon").Category, Properties("gIcon").Description, True)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("GroupElements", Properties("GroupElements").Title, GetType(Boolean), Properties("GroupElements").Category, Properties("GroupElements").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("Sort", Properties("Sort").Title, GetType(Int32), Properties("Sort").Category, Properties("Sort").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyRoleSpec("AuthorizedViewRoles", Properties("AuthorizedViewRoles").Title, GetType(String), Properties("AuthorizedViewRoles").Category, Properties("AuthorizedViewRoles").Description, True)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("ShowTitle", Properties("ShowTitle").Title, GetType(Boolean), Properties("ShowTitle").Category, Properties("ShowTitle").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("ShowDesc", Properties("ShowDesc").Title, GetType(Boolean), Properties("ShowDesc").Category, Properties("ShowDesc").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyRoleSpec("DescField", Properties("DescField").Title, GetType(String), Properties("DescField").Category, Properties("DescField").Description, True)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyRoleSpec("NameField", Properties("NameField").Title, GetType(String), Properties("NameField").Category, Properties("NameField").Description, True)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("NameWidth", Properties("NameWidth").Title, GetType(Int32), Properties("NameWidth").Category, Properties("NameWidth").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("DescWidth", Properties("DescWidth").Title, GetType(Int32), Properties("DescWidth").Category, Properties("DescWidth").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Int32), Properties("PortalID").Category, Properties("PortalID").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("numElements", Properties("numElements").Title, GetType(Int32), Properties("numElements").Category, Properties("numElements").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("ShowPaging", Properties("ShowPaging").Title, GetType(Boolean), Properties("ShowPaging").Category, Properties("ShowPaging").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyRoleSpec("cssHighlight", Properties("cssHighlight").Title, GetType(String), Properties("cssHighlight").Category, Properties("cssHighlight").Description, True)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyRoleSpec("AltColor1", Properties("AltColor1").Title, GetType(String), Properties("AltColor1").Category, Properties("AltColor1").Description, True)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyRoleSpec("AltColor2", Properties("AltColor2").Title, GetType(String), Properties("AltColor2").Category, Properties("AltColor2").Description, True)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyRoleSpec("cssName", Properties("cssName").Title, GetType(String), Properties("cssName").Category, Properties("cssName").Description, True)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyRoleSpec("cssDesc", Properties("cssDesc").Title, GetType(String), Properties("cssDesc").Category, Properties("cssDesc").Description, True)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertyRoleSpec("cssImage", Properties("cssImage").Title, GetType(String), Properties("cssImage").Category, Properties("cssImage").Description, True)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("cellPadding", Properties("cellPadding").Title, GetType(Int32), Properties("cellPadding").Category, Properties("cellPadding").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("cellSpacing", Properties("cellSpacing").Title, GetType(Int32), Properties("cellSpacing").Category, Properties("cellSpacing").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("ShowHeader", Properties("ShowHeader").Title, GetType(Boolean), Properties("ShowHeader").Category, Properties("ShowHeader").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("AutoActivate", Properties("AutoActivate").Title, GetType(Boolean), Properties("AutoActivate").Category, Properties("AutoActivate").Description)
         pbBag.Properties.Add(psItem)
         psItem = New beldaVan.Core.Support.PropertySpec("ShowImage", Properties("ShowImage").Title, GetType(Boolean), Properties("ShowImage").Category, Properties("ShowImage").Description)
         pbBag.Properties.Add(psItem)
         ' IsReadOnly is assigned last, once every spec is in place. ToPreviewBag and
         ' ToPreviewBags both pass True.
         pbBag.IsReadOnly = IsReadOnly
      Catch e As Exception
         If ThrowErrors Then
            RaiseError(Me, e)
         Else
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(e)
         End If
         pbBag = Nothing
      End Try
      Return pbBag
   End Function

   ''' <summary>
   ''' Registers a definition for each of the 35 field names in the inherited Properties collection.
   ''' CreatePropertyBag and CreatePreviewBag look up Properties(name).Title, Category and
   ''' Description for every spec, so any name added to the bags must also be registered here.
   ''' </summary>
   Protected Overrides Sub LoadProperties()
      Properties.Add("IDGroups", New beldaVan.Core.Support.PropertyDefinition("IDGroups"))
      Properties.Add("CreatedByUsersID", New beldaVan.Core.Support.PropertyDefinition("CreatedByUsersID"))
      Properties.Add("iName", New beldaVan.Core.Support.PropertyDefinition("iName"))
      Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title"))
      Properties.Add("imgName", New beldaVan.Core.Support.PropertyDefinition("imgName"))
      Properties.Add("Description", New beldaVan.Core.Support.PropertyDefinition("Description"))
      Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))
      Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
      Properties.Add("GroupSection", New beldaVan.Core.Support.PropertyDefinition("GroupSection"))
      Properties.Add("GroupType", New beldaVan.Core.Support.PropertyDefinition("GroupType"))
      Properties.Add("GroupItemID", New beldaVan.Core.Support.PropertyDefinition("GroupItemID"))
      Properties.Add("gIcon", New beldaVan.Core.Support.PropertyDefinition("gIcon"))
      Properties.Add("GroupElements", New beldaVan.Core.Support.PropertyDefinition("GroupElements"))
      Properties.Add("Sort", New beldaVan.Core.Support.PropertyDefinition("Sort"))
      Properties.Add("AuthorizedViewRoles", New beldaVan.Core.Support.PropertyDefinition("AuthorizedViewRoles"))
      Properties.Add("ShowTitle", New beldaVan.Core.Support.PropertyDefinition("ShowTitle"))
      Properties.Add("ShowDesc", New beldaVan.Core.Support.PropertyDefinition("ShowDesc"))
      Properties.Add("DescField", New beldaVan.Core.Support.PropertyDefinition("DescField"))
      Properties.Add("NameField", New beldaVan.Core.Support.PropertyDefinition("NameField"))
      Properties.Add("NameWidth", New beldaVan.Core.Support.PropertyDefinition("NameWidth"))
      Properties.Add("DescWidth", New beldaVan.Core.Support.PropertyDefinition("DescWidth"))
      Properties.Add("PortalID", New beldaVan.Core.Support.PropertyDefinition("PortalID"))
      Properties.Add("numElements", New beldaVan.Core.Support.PropertyDefinition("numElements"))
      Properties.Add("ShowPaging", New beldaVan.Core.Support.PropertyDefinition("ShowPaging"))
      Properties.Add("cssHighlight", New beldaVan.Core.Support.PropertyDefinition("cssHighlight"))
      Properties.Add("AltColor1", New beldaVan.Core.Support.PropertyDefinition("AltColor1"))
      Properties.Add("AltColor2", New beldaVan.Core.Support.PropertyDefinition("AltColor2"))
      Properties.Add("cssName", New beldaVan.Core.Support.PropertyDefinition("cssName"))
      Properties.Add("cssDesc", New beldaVan.Core.Support.PropertyDefinition("cssDesc"))
      Properties.Add("cssImage", New beldaVan.Core.Support.PropertyDefinition("cssImage"))
      Properties.Add("cellPadding", New beldaVan.Core.Support.PropertyDefinition("cellPadding"))
      Properties.Add("cellSpacing", New beldaVan.Core.Support.PropertyDefinition("cellSpacing"))
      Properties.Add("ShowHeader", New beldaVan.Core.Support.PropertyDefinition("ShowHeader"))
      Properties.Add("AutoActivate", New beldaVan.Core.Support.PropertyDefinition("AutoActivate"))
      Properties.Add("ShowImage", New beldaVan.Core.Support.PropertyDefinition("ShowImage"))
   End Sub

#End Region

#Region " IConvertible Implementation "

''' <summary>
''' The IConvertible members treat the object as its integer key: every conversion except ToDateTime
''' converts _IDGroups, and none of them uses the provider argument. GetTypeCode reports Object
''' because Groups is not one of the primitive types TypeCode names.
''' </summary>
Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
    Return TypeCode.Object
End Function

Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
    ' Any ID above 0 gives True. 0 and negative IDs give False, so a new object that has not been
    ' saved converts to False.
    If _IDGroups > 0 Then
        Return True
    Else
        Return False
    End If
End Function

Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
    ' Convert.ToByte throws OverflowException outside 0 to 255, for example for ID 300 or -1.
    Return Convert.ToByte(_IDGroups)
End Function

Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
    ' Convert.ToChar reads the ID as a UTF-16 code unit and throws OverflowException for negative
    ' IDs or values above 65535.
    Return Convert.ToChar(_IDGroups)
End Function

Public Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime
    ' The one conversion not based on the key: it returns _LastUpdated, which for a new object is
    ' its construction time.
    Return _LastUpdated
End Function

Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
    ' Decimal, Double and Int64 can hold every Int32 exactly, so these conversions never overflow.
    Return Convert.ToDecimal(_IDGroups)
End Function

Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
    Return Convert.ToDouble(_IDGroups)
End Function

Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
    ' Convert.ToInt16 throws OverflowException outside -32768 to 32767, for example for ID 40000.
    Return Convert.ToInt16(_IDGroups)
End Function

Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
    ' Already the field's own type, so the key is returned as is.
    Return _IDGroups
End Function

Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
    Return Convert.ToInt64(_IDGroups)
End Function

Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
    ' Convert.ToSByte throws OverflowException outside -128 to 127.
    Return Convert.ToSByte(_IDGroups)
End Function

Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
    ' Single never overflows for an Int32, but it keeps only 24 bits of precision. IDs above
    ' 16,777,216 can round: 16,777,217 converts to 16,777,216.
    Return Convert.ToSingle(_IDGroups)
End Function

Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
    ' Convert.ToString formats the key with the current culture, not the given provider. ID 1234
    ' becomes "1234", with no grouping separators.
    Return Convert.ToString(_IDGroups)
End Function

Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
    ' Convert.ChangeType on the Int32 key. For String it gives the ID text. Numeric targets follow
    ' the same overflow rules as the methods above. Types Int32 cannot convert to, DateTime among
    ' them, throw InvalidCastException, so this differs from ToDateTime, which returns
    ' _LastUpdated.
    Return Convert.ChangeType(_IDGroups, conversionType)
End Function

Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
    ' Convert.ToUInt16 throws OverflowException for negative IDs and for IDs above 65535.
    Return Convert.ToUInt16(_IDGroups)
End Function

Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
    ' Convert.ToUInt32 throws OverflowException for any negative ID and accepts every non-negative
    ' one.
    Return Convert.ToUInt32(_IDGroups)
End Function

Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
    ' Convert.ToUInt64 likewise throws OverflowException only for negative IDs.
    Return Convert.ToUInt64(_IDGroups)
End Function

#End Region

End Class
End Namespace
