' Represents one GlobalTypes record as a serializable object and moves its nineteen values between
' private fields, XML attributes, DataSet rows and PropertyBag editors. Typed properties guard
' each change: an unchanged value is ignored, a changed one goes through PropertyChange and is
' committed only if not cancelled, and then the object is marked dirty and revalidated. The
' constructors, Fill and the direct-load paths of FromDataSet and FromPropertyBag write the fields
' without that guard. CreateDataset defines the table schema that ToDataSet fills and FromDataSet
' reads back by column name. CreatePropertyBag and CreatePreviewBag build editor specs from the
' Properties entries that LoadProperties registers, and the To/From bag methods fill or read them
' under the same names. Every DataSet and bag method catches its own exceptions, hands them to
' RaiseError or ExceptionManager.Publish depending on ThrowErrors, and then returns Nothing, False
' or an empty Hashtable.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Support
Imports beldaVan.Cache
Namespace Transport
    ''' <summary>
    ''' The XmlRoot name makes the XmlSerializer write a GlobalTypes element, and each property
    ''' marked XmlAttributeAttribute becomes an attribute of it. IConvertible lets the object stand
    ''' in for its record key in conversions; the region at the end maps almost every conversion
    ''' onto the ID.
    ''' </summary>
    <Serializable(),XmlRootAttribute("GlobalTypes")> Public Class GlobalTypes
        Inherits Base
        Implements System.IConvertible

        ''' <summary>
        ''' Record key. Equals, both ToString methods and all IConvertible conversions except
        ''' ToDateTime read this field, so two instances with the same key compare equal even when
        ''' every other field differs. It stays 0 until it is loaded or assigned.
        ''' </summary>
        Private _IDGlobalTypes As Integer = 0
        Private _Title As String = ""
        Private _AuthorizedRoles As String = ""
        Private _Sort As Integer = 0
        Private _Release As Integer = 0
        Private _aValue As String = ""
        Private _aNumber As Integer = 0
        ''' <summary>
        ''' Set by Now, in local time, when the object is constructed, so an object that is never
        ''' loaded carries its creation time rather than an empty date. ToDateTime returns this
        ''' value.
        ''' </summary>
        Private _LastUpdated As DateTime = Now
        Private _PortalID As Integer = 0
        Private _Description As String = ""
        Private _DisplayStats As Integer = 0
        Private _GroupType As Integer = 0
        Private _imgIcon As String = ""
        Private _Extended As Integer = 0
        Private _MasterTypeID As Integer = 0
        Private _imgMedIcon As String = ""
        Private _RatingType As Integer = 0
        Private _SubGlobalType As Integer = 0
        ''' <summary>
        ''' Has no initializer, so it starts at 0.0 like the other numeric fields. It is the only
        ''' Double and maps to a System.Double column in CreateDataset.
        ''' </summary>
        Private _baseValue As Double

        ''' <summary>
        ''' Sets _Valid to True whatever the values are. The constructors, Fill and every committed
        ''' setter call it, so any per-field checks placed here would run after each of those paths.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub

        'Default Constructor
        Public Sub New()
            ' Passes the entity name "GlobalTypes" to Base. The fields keep their declared
            ' defaults (zeros, empty strings, LastUpdated = Now), and Validate runs last so the
            ' new object reports valid. FromDataSet uses this constructor for each array element
            ' before calling Fill.
            MyBase.New("GlobalTypes")
            Validate()
        End Sub
        'Constructor with passed Cache
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            ' Works like the default constructor but stores the given cache manager in the
            ' inherited Cache property before validating. The ByRef parameter is only read, never
            ' reassigned.
            MyBase.New("GlobalTypes")
            Me.Cache = aCache
            Validate()
        End Sub
        'Full Property Constructor
        Public Sub New(ByVal IDGlobalTypes As integer,ByVal Title As String,ByVal AuthorizedRoles As String,ByVal Sort As integer,ByVal Release As integer,ByVal aValue As String,ByVal aNumber As integer,ByVal LastUpdated As DateTime,ByVal PortalID As integer,ByVal Description As String,ByVal DisplayStats As integer,ByVal GroupType As integer,ByVal imgIcon As String,ByVal Extended As integer,ByVal MasterTypeID As integer,ByVal imgMedIcon As String,ByVal RatingType As integer,ByVal SubGlobalType As integer,ByVal baseValue As double)
            ' Assigns every backing field directly and skips the property setters. No
            ' PropertyChange call is made and _IsDirty is not set, so an object built from stored
            ' values starts clean. The argument order follows the field declarations and is the
            ' same as Fill's.
            MyBase.New("GlobalTypes")
            _IDGlobalTypes = IDGlobalTypes
            _Title = Title
            _AuthorizedRoles = AuthorizedRoles
            _Sort = Sort
            _Release = Release
            _aValue = aValue
            _aNumber = aNumber
            _LastUpdated = LastUpdated
            _PortalID = PortalID
            _Description = Description
            _DisplayStats = DisplayStats
            _GroupType = GroupType
            _imgIcon = imgIcon
            _Extended = Extended
            _MasterTypeID = MasterTypeID
            _imgMedIcon = imgMedIcon
            _RatingType = RatingType
            _SubGlobalType = SubGlobalType
            _baseValue = baseValue

            Validate()
        End Sub
        ''' <summary>
        ''' Reloads all nineteen fields in place, with the same argument order as the full
        ''' constructor. Like the constructor, it skips PropertyChange and leaves _IsDirty as it
        ''' was. A new field has to be added here, in the constructor, in CreateDataset, in both
        ''' DataSet methods, in every bag method and in LoadProperties, each time under the same
        ''' name.
        ''' </summary>
        Public Sub Fill(ByVal IDGlobalTypes As Integer,ByVal Title As String,ByVal AuthorizedRoles As String,ByVal Sort As Integer,ByVal Release As Integer,ByVal aValue As String,ByVal aNumber As Integer,ByVal LastUpdated As DateTime,ByVal PortalID As Integer,ByVal Description As String,ByVal DisplayStats As Integer,ByVal GroupType As Integer,ByVal imgIcon As String,ByVal Extended As Integer,ByVal MasterTypeID As Integer,ByVal imgMedIcon As String,ByVal RatingType As Integer,ByVal SubGlobalType As Integer,ByVal baseValue As Double)
            _IDGlobalTypes = IDGlobalTypes
            _Title = Title
            _AuthorizedRoles = AuthorizedRoles
            _Sort = Sort
            _Release = Release
            _aValue = aValue
            _aNumber = aNumber
            _LastUpdated = LastUpdated
            _PortalID = PortalID
            _Description = Description
            _DisplayStats = DisplayStats
            _GroupType = GroupType
            _imgIcon = imgIcon
            _Extended = Extended
            _MasterTypeID = MasterTypeID
            _imgMedIcon = imgMedIcon
            _RatingType = RatingType
            _SubGlobalType = SubGlobalType
            _baseValue = baseValue
            Validate()
        End Sub
        ''' <summary>
        ''' Declared Shadows, not Overrides, so the key text comes back only when the call is made
        ''' through a GlobalTypes-typed reference; through an Object or Base reference the inherited
        ''' ToString runs instead. A record with ID 42 returns "42".
        ''' </summary>
        Public Shadows Function ToString() As String
            Return _IDGlobalTypes.ToString
        End Function
        ''' <summary>
        ''' Equality is by key alone. Nothing, or an object of a different runtime type (a subclass
        ''' included), gives False; otherwise only the two IDGlobalTypes values are compared. Two
        ''' unsaved objects that both have ID 0 are therefore equal.
        ''' </summary>
        Public Overrides Function Equals ( ByVal obj as Object ) as Boolean

            If obj Is Nothing OrElse Not (Me.GetType Is obj.GetType) Then
                Return false
            End If
            Return ctype( obj, GlobalTypes ).IDGlobalTypes = IDGlobalTypes
        End Function

        ''' <summary>
        ''' Overrides the key member declared on Base and holds the only guarded setter for the key;
        ''' IDGlobalTypes forwards to it, so a key change is always reported as "IDGlobalTypes".
        ''' XmlIgnore and Browsable(False) keep it out of XML output and property grids, so the key
        ''' appears only once, as IDGlobalTypes.
        ''' </summary>
        <Xml.Serialization.XmlIgnore(),Browsable(False)> _
        Public Overrides property ID() As Integer
        Get
            Return _IDGlobalTypes
        End Get
        Set
            ' Assigning the current value does nothing: there is no PropertyChange call and no
            ' dirty flag. Otherwise PropertyChange receives the name, the new value, the old value
            ' and a cancel flag that starts False. The object is marked dirty, the field written
            ' and Validate run only if that flag is still False after the call.
            If value <> _IDGlobalTypes then
                Dim PropertyCancel as Boolean
                PropertyChange(me, "IDGlobalTypes", value, _IDGlobalTypes, PropertyCancel)
                If PropertyCancel = False Then
                    _IsDirty = True
                    _IDGlobalTypes = value
                    Validate()
                End If
            End If
        End Set

        End Property
        ''' <summary>
        ''' Public, serialized form of the key. Its setter delegates to ID, so the compare, cancel
        ''' and dirty logic for the key lives in a single setter.
        ''' </summary>
        <XmlAttributeAttribute("IDGlobalTypes"),Description("The unique id assigned to the record")> _
        Public Property IDGlobalTypes As Integer
        Get
            Return _IDGlobalTypes
        End Get
        Set

            ID = value
        End Set

        End Property
        ''' <summary>
        ''' Every writable property below follows the same guarded pattern. The name string passed
        ''' to PropertyChange is also the key used in LoadProperties, in the DataSet columns and in
        ''' the bag specs.
        ''' </summary>
        <XmlAttributeAttribute("Title"),Description("")> _
        Public Property Title As String
        Get
            Return _Title
        End Get
        Set

            ' VB string comparison treats Nothing and "" as equal, so assigning Nothing while
            ' Title is empty counts as no change and is skipped.
            If value <> _Title then
                Dim PropertyCancel as Boolean
                PropertyChange(me, "Title", value, _Title, PropertyCancel)
                If PropertyCancel = False Then
                    _IsDirty = True
                    _Title = value
                    Validate()
                End If
            End If

        End Set

        End Property
        ''' <summary>
        ''' Held as one string. The property bags edit it through a PropertyRoleSpec, not a plain
        ''' text spec.
        ''' </summary>
        <XmlAttributeAttribute("AuthorizedRoles"),Description("")> _
        Public Property AuthorizedRoles As String
        Get
            Return _AuthorizedRoles
        End Get
        Set

            If value <> _AuthorizedRoles then
                Dim PropertyCancel as Boolean
                PropertyChange(me, "AuthorizedRoles", value, _AuthorizedRoles, PropertyCancel)
                If PropertyCancel = False Then
                    _IsDirty = True
                    _AuthorizedRoles = value
                    Validate()
                End If
            End If

        End Set

        End Property
        ''' <summary>
        ''' Plain integer with no range check; negative values are accepted because Validate always
        ''' passes.
        ''' </summary>
        <XmlAttributeAttribute("Sort"),Description("")> _
        Public Property Sort As Integer
        Get
            Return _Sort
        End Get
        Set

            If value <> _Sort then
                Dim PropertyCancel as Boolean
                PropertyChange(me, "Sort", value, _Sort, PropertyCancel)
                If PropertyCancel = False Then
                    _IsDirty = True
                    _Sort = value
                    Validate()
                End If
            End If

        End Set

        End Property
        ''' <summary>
        ''' Exposed in the bags as a plain Integer spec; only the property definition's title and
        ''' description give it meaning.
        ''' </summary>
        <XmlAttributeAttribute("Release"),Description("")> _
        Public Property Release As Integer
        Get
            Return _Release
        End Get
        Set

            If value <> _Release then
                Dim PropertyCancel as Boolean
                PropertyChange(me, "Release", value, _Release, PropertyCancel)
                If PropertyCancel = False Then
                    _IsDirty = True
                    _Release = value
                    Validate()
                End If
            End If

        End Set

        End Property
        ''' <summary>
        ''' Free text, edited in the bags through a PropertyTextSpec like Title.
        ''' </summary>
        <XmlAttributeAttribute("aValue"),Description("")> _
        Public Property aValue As String
        Get
            Return _aValue
        End Get
        Set

            If value <> _aValue then
                Dim PropertyCancel as Boolean
                PropertyChange(me, "aValue", value, _aValue, PropertyCancel)
                If PropertyCancel = False Then
                    _IsDirty = True
                    _aValue = value
                    Validate()
                End If
            End If

        End Set

        End Property
        ''' <summary>
        ''' Plain integer kept next to aValue; it is mapped to an Int32 column and an Integer spec.
        ''' </summary>
        <XmlAttributeAttribute("aNumber"),Description("")> _
        Public Property aNumber As Integer
        Get
            Return _aNumber
        End Get
        Set

            If value <> _aNumber then
                Dim PropertyCancel as Boolean
                PropertyChange(me, "aNumber", value, _aNumber, PropertyCancel)
                If PropertyCancel = False Then
                    _IsDirty = True
                    _aNumber = value
                    Validate()
                End If
            End If

        End Set

        End Property
        ''' <summary>
        ''' This setter is the only way LastUpdated changes after loading; changing another property
        ''' does not touch it. DateTime &lt;&gt; compares the full value, so a change of one tick
        ''' already counts as a change.
        ''' </summary>
        <XmlAttributeAttribute("LastUpdated"),Description("The last time the record was updated")> _
        Public Property LastUpdated As DateTime
        Get
            Return _LastUpdated
        End Get
        Set

            If value <> _LastUpdated then
                Dim PropertyCancel as Boolean
                PropertyChange(me, "LastUpdated", value, _LastUpdated, PropertyCancel)
                If PropertyCancel = False Then
                    _IsDirty = True
                    _LastUpdated = value
                    Validate()
                End If
            End If

        End Set

        End Property
        ''' <summary>
        ''' FromPropertyBag reads this value through RawValue.ToInt32 rather than Value.
        ''' </summary>
        <XmlAttributeAttribute("PortalID"),Description("")> _
        Public Property PortalID As Integer
        Get
            Return _PortalID
        End Get
        Set

            If value <> _PortalID then
                Dim PropertyCancel as Boolean
                PropertyChange(me, "PortalID", value, _PortalID, PropertyCancel)
                If PropertyCancel = False Then
                    _IsDirty = True
                    _PortalID = value
                    Validate()
                End If
            End If

        End Set

        End Property
        ''' <summary>
        ''' Edited in the bags through a PropertyHTMLSpec, the only field that uses that spec type.
        ''' </summary>
        <XmlAttributeAttribute("Description"),Description("")> _
        Public Property Description As String
        Get
            Return _Description
        End Get
        Set

            If value <> _Description then
                Dim PropertyCancel as Boolean
                PropertyChange(me, "Description", value, _Description, PropertyCancel)
                If PropertyCancel = False Then
                    _IsDirty = True
                    _Description = value
                    Validate()
                End If
            End If

        End Set

        End Property
        ''' <summary>
        ''' Integer with no range check; whatever a caller stores is kept as is.
        ''' </summary>
        <XmlAttributeAttribute("DisplayStats"),Description("")> _
        Public Property DisplayStats As Integer
        Get
            Return _DisplayStats
        End Get
        Set

            If value <> _DisplayStats then
                Dim PropertyCancel as Boolean
                PropertyChange(me, "DisplayStats", value, _DisplayStats, PropertyCancel)
                If PropertyCancel = False Then
                    _IsDirty = True
                    _DisplayStats = value
                    Validate()
                End If
            End If

        End Set

        End Property
        ''' <summary>
        ''' Integer with no check against other records; the value is stored as given.
        ''' </summary>
        <XmlAttributeAttribute("GroupType"),Description("")> _
        Public Property GroupType As Integer
        Get
            Return _GroupType
        End Get
        Set

            If value <> _GroupType then
                Dim PropertyCancel as Boolean
                PropertyChange(me, "GroupType", value, _GroupType, PropertyCancel)
                If PropertyCancel = False Then
                    _IsDirty = True
                    _GroupType = value
                    Validate()
                End If
            End If

        End Set

        End Property
        ''' <summary>
        ''' Stored as text and edited through a PropertyTextSpec.
        ''' </summary>
        <XmlAttributeAttribute("imgIcon"),Description("")> _
        Public Property imgIcon As String
        Get
            Return _imgIcon
        End Get
        Set

            If value <> _imgIcon then
                Dim PropertyCancel as Boolean
                PropertyChange(me, "imgIcon", value, _imgIcon, PropertyCancel)
                If PropertyCancel = False Then
                    _IsDirty = True
                    _imgIcon = value
                    Validate()
                End If
            End If

        End Set

        End Property
        ''' <summary>
        ''' Integer with no range check, handled like the other plain integer fields.
        ''' </summary>
        <XmlAttributeAttribute("Extended"),Description("")> _
        Public Property Extended As Integer
        Get
            Return _Extended
        End Get
        Set

            If value <> _Extended then
                Dim PropertyCancel as Boolean
                PropertyChange(me, "Extended", value, _Extended, PropertyCancel)
                If PropertyCancel = False Then
                    _IsDirty = True
                    _Extended = value
                    Validate()
                End If
            End If

        End Set

        End Property
        ''' <summary>
        ''' Like PortalID, FromPropertyBag reads this value through RawValue.ToInt32 rather than
        ''' Value.
        ''' </summary>
        <XmlAttributeAttribute("MasterTypeID"),Description("")> _
        Public Property MasterTypeID As Integer
        Get
            Return _MasterTypeID
        End Get
        Set

            If value <> _MasterTypeID then
                Dim PropertyCancel as Boolean
                PropertyChange(me, "MasterTypeID", value, _MasterTypeID, PropertyCancel)
                If PropertyCancel = False Then
                    _IsDirty = True
                    _MasterTypeID = value
                    Validate()
                End If
            End If

        End Set

        End Property
        ''' <summary>
        ''' Stored as text and edited through a PropertyTextSpec, like imgIcon.
        ''' </summary>
        <XmlAttributeAttribute("imgMedIcon"),Description("")> _
        Public Property imgMedIcon As String
        Get
            Return _imgMedIcon
        End Get
        Set

            If value <> _imgMedIcon then
                Dim PropertyCancel as Boolean
                PropertyChange(me, "imgMedIcon", value, _imgMedIcon, PropertyCancel)
                If PropertyCancel = False Then
                    _IsDirty = True
                    _imgMedIcon = value
                    Validate()
                End If
            End If

        End Set

        End Property
        ''' <summary>
        ''' Integer with no range check, mapped to an Int32 column.
        ''' </summary>
        <XmlAttributeAttribute("RatingType"),Description("")> _
        Public Property RatingType As Integer
        Get
            Return _RatingType
        End Get
        Set

            If value <> _RatingType then
                Dim PropertyCancel as Boolean
                PropertyChange(me, "RatingType", value, _RatingType, PropertyCancel)
                If PropertyCancel = False Then
                    _IsDirty = True
                    _RatingType = value
                    Validate()
                End If
            End If

        End Set

        End Property
        ''' <summary>
        ''' Integer stored as given, with no check that it refers to anything.
        ''' </summary>
        <XmlAttributeAttribute("SubGlobalType"),Description("")> _
        Public Property SubGlobalType As Integer
        Get
            Return _SubGlobalType
        End Get
        Set

            If value <> _SubGlobalType then
                Dim PropertyCancel as Boolean
                PropertyChange(me, "SubGlobalType", value, _SubGlobalType, PropertyCancel)
                If PropertyCancel = False Then
                    _IsDirty = True
                    _SubGlobalType = value
                    Validate()
                End If
            End If

        End Set

        End Property
        ''' <summary>
        ''' Double comparison with &lt;&gt; treats NaN as different from NaN, so each NaN assignment
        ''' passes the guard, calls PropertyChange and marks the object dirty again.
        ''' </summary>
        <XmlAttributeAttribute("baseValue"),Description("")> _
        Public Property baseValue As Double
        Get
            Return _baseValue
        End Get
        Set

            If value <> _baseValue then
                Dim PropertyCancel as Boolean
                PropertyChange(me, "baseValue", value, _baseValue, PropertyCancel)
                If PropertyCancel = False Then
                    _IsDirty = True
                    _baseValue = value
                    Validate()
                End If
            End If

        End Set

        End Property
        'Dual propertsing methods
        'DataSet For Generics
        'Property Bag
        Public Function ToDataSet(Optional ByRef objGlobalTypes() as GlobalTypes = nothing) As DataSet
            ' The optional array picks the mode. Nothing exports this object's own fields as a
            ' single row. An array exports each element through its public getters and ignores
            ' this object's fields. The DataSet comes from CreateDataset, so its table is named
            ' "GlobalTypes" and IDGlobalTypes is its primary key.
            Try
                Dim dsGlobalTypes As DataSet
                ' If CreateDataset fails, it has already handled its own error, and control falls
                ' through to Return Nothing.
                If CreateDataset(dsGlobalTypes) then
                    'Single Entity
                    Dim r as DataRow
                    if objGlobalTypes is Nothing then
                        r = dsGlobalTypes.Tables("GlobalTypes").NewRow()
                        r("IDGlobalTypes") = _IDGlobalTypes
                        r("Title") = _Title
                        r("AuthorizedRoles") = _AuthorizedRoles
                        r("Sort") = _Sort
                        r("Release") = _Release
                        r("aValue") = _aValue
                        r("aNumber") = _aNumber
                        r("LastUpdated") = _LastUpdated
                        r("PortalID") = _PortalID
                        r("Description") = _Description
                        r("DisplayStats") = _DisplayStats
                        r("GroupType") = _GroupType
                        r("imgIcon") = _imgIcon
                        r("Extended") = _Extended
                        r("MasterTypeID") = _MasterTypeID
                        r("imgMedIcon") = _imgMedIcon
                        r("RatingType") = _RatingType
                        r("SubGlobalType") = _SubGlobalType
                        r("baseValue") = _baseValue
                        dsGlobalTypes.Tables("GlobalTypes").Rows.Add(r)
                    Else
                    'Multiple Entities
                        Dim x as GlobalTypes
                        ' An array of three elements gives three rows in array order, and an empty
                        ' array gives an empty table. Two elements with the same ID break the
                        ' primary key in Rows.Add and raise ConstraintException, and a Nothing
                        ' element raises NullReferenceException; both end in the Catch and return
                        ' Nothing, so no partial DataSet is returned.
                        For Each x In objGlobalTypes
                            r = dsGlobalTypes.Tables("GlobalTypes").NewRow()
                            ' x.ID and x.IDGlobalTypes read the same field; ID is used here only
                            ' for the key.
                            r("IDGlobalTypes") = x.ID
                            r("Title") = x.Title
                            r("AuthorizedRoles") = x.AuthorizedRoles
                            r("Sort") = x.Sort
                            r("Release") = x.Release
                            r("aValue") = x.aValue
                            r("aNumber") = x.aNumber
                            r("LastUpdated") = x.LastUpdated
                            r("PortalID") = x.PortalID
                            r("Description") = x.Description
                            r("DisplayStats") = x.DisplayStats
                            r("GroupType") = x.GroupType
                            r("imgIcon") = x.imgIcon
                            r("Extended") = x.Extended
                            r("MasterTypeID") = x.MasterTypeID
                            r("imgMedIcon") = x.imgMedIcon
                            r("RatingType") = x.RatingType
                            r("SubGlobalType") = x.SubGlobalType
                            r("baseValue") = x.baseValue
                            dsGlobalTypes.Tables("GlobalTypes").Rows.Add(r)
                        Next
                    End If
                    Return dsGlobalTypes
                End If
            Catch exp As Exception
                ' An error goes to RaiseError when ThrowErrors is set and to
                ' ExceptionManager.Publish otherwise; whenever control leaves the Catch, it
                ' reaches Return Nothing.
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
            End Try
            Return Nothing
        End Function


        ''' <summary>
        ''' Reverse of ToDataSet. Cells are read by column name from Tables(TableIndex), so any
        ''' table with these column names works, not only one built by CreateDataset. A Nothing
        ''' DataSet returns False and changes nothing.
        ''' </summary>
        Public Function FromDataSet(ByRef dsGlobalTypes As DataSet, Optional ByRef objGlobalTypes() as GlobalTypes = nothing, optional TableIndex as integer  = 0) as boolean
            If dsGlobalTypes is nothing then
                return false
            End If
            Dim returnvalue as boolean = true
            Try
                'Single Entity
                Dim dvGlobalTypes As DataView = New DataView(dsGlobalTypes.Tables(TableIndex))
                If dvGlobalTypes.Count > 0 Then
                    Dim drGlobalTypes As DataRowView
                    dim i as integer = 0
                    ' Single mode reads only row 0 and writes it straight into the fields, with no
                    ' PropertyChange, no dirty flag and no Validate. A DBNull cell makes CType
                    ' throw InvalidCastException, which ends in the Catch with the fields before
                    ' it already overwritten.
                    if objGlobalTypes is nothing then
                        drGlobalTypes = dvGlobalTypes.Item(0)
                        _IDGlobalTypes = CType(drGlobalTypes.Item("IDGlobalTypes"), Integer)
                        _Title = CType(drGlobalTypes.Item("Title"), String)
                        _AuthorizedRoles = CType(drGlobalTypes.Item("AuthorizedRoles"), String)
                        _Sort = CType(drGlobalTypes.Item("Sort"), Integer)
                        _Release = CType(drGlobalTypes.Item("Release"), Integer)
                        _aValue = CType(drGlobalTypes.Item("aValue"), String)
                        _aNumber = CType(drGlobalTypes.Item("aNumber"), Integer)
                        _LastUpdated = CType(drGlobalTypes.Item("LastUpdated"), DateTime)
                        _PortalID = CType(drGlobalTypes.Item("PortalID"), Integer)
                        _Description = CType(drGlobalTypes.Item("Description"), String)
                        _DisplayStats = CType(drGlobalTypes.Item("DisplayStats"), Integer)
                        _GroupType = CType(drGlobalTypes.Item("GroupType"), Integer)
                        _imgIcon = CType(drGlobalTypes.Item("imgIcon"), String)
                        _Extended = CType(drGlobalTypes.Item("Extended"), Integer)
                        _MasterTypeID = CType(drGlobalTypes.Item("MasterTypeID"), Integer)
                        _imgMedIcon = CType(drGlobalTypes.Item("imgMedIcon"), String)
                        _RatingType = CType(drGlobalTypes.Item("RatingType"), Integer)
                        _SubGlobalType = CType(drGlobalTypes.Item("SubGlobalType"), Integer)
                        _baseValue = CType(drGlobalTypes.Item("baseValue"), Double)
                    Else
                        'Multiple Entities
                        Redim objGlobalTypes(dvGlobalTypes.Count - 1)
                        ' Multi mode starts when the caller passes any array, even an empty one
                        ' such as New GlobalTypes() {}. The ReDim above then replaces the caller's
                        ' array with one slot per row, so 3 rows give indices 0 to 2. Each element
                        ' is built with the default constructor and then loaded by Fill, so it
                        ' starts clean, not dirty, and has no Cache set.
                        For Each drGlobalTypes In dvGlobalTypes
                            objGlobalTypes(i) = New GlobalTypes
                            objGlobalTypes(i).Fill(CType(drGlobalTypes.Item("IDGlobalTypes"), Integer), CType(drGlobalTypes.Item("Title"), String), CType(drGlobalTypes.Item("AuthorizedRoles"), String), CType(drGlobalTypes.Item("Sort"), Integer), CType(drGlobalTypes.Item("Release"), Integer), CType(drGlobalTypes.Item("aValue"), String), CType(drGlobalTypes.Item("aNumber"), Integer), CType(drGlobalTypes.Item("LastUpdated"), DateTime), CType(drGlobalTypes.Item("PortalID"), Integer), CType(drGlobalTypes.Item("Description"), String), CType(drGlobalTypes.Item("DisplayStats"), Integer), CType(drGlobalTypes.Item("GroupType"), Integer), CType(drGlobalTypes.Item("imgIcon"), String), CType(drGlobalTypes.Item("Extended"), Integer), CType(drGlobalTypes.Item("MasterTypeID"), Integer), CType(drGlobalTypes.Item("imgMedIcon"), String), CType(drGlobalTypes.Item("RatingType"), Integer), CType(drGlobalTypes.Item("SubGlobalType"), Integer), CType(drGlobalTypes.Item("baseValue"), Double))
                            i+=1
                        Next
                    End If
                Else
                    ' An empty view sets the caller's array reference to Nothing and returns
                    ' False. This object's fields are left untouched.
                    objGlobalTypes = Nothing
                    returnvalue = false
                End If
            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                ' Any exception, such as an out-of-range TableIndex, a missing column or a failed
                ' cast, returns False after handling. In multi mode the array can be left with
                ' only its first elements filled.
                returnvalue = false
            End Try
            return returnvalue
        End Function
        ''' <summary>
        ''' Builds the schema that ToDataSet fills. It always replaces the caller's reference with a
        ''' new DataSet holding one table named "GlobalTypes", with 19 columns typed to match the
        ''' fields.
        ''' </summary>
        Public Function CreateDataset(ByRef dsGlobalTypes As DataSet) As Boolean
            'Default return value
            CreateDataSet = True

            Dim dtGlobalTypes As DataTable, dcGlobalTypes As DataColumn
            Try

                dsGlobalTypes = New DataSet()
                dtGlobalTypes = dsGlobalTypes.Tables.Add("GlobalTypes")

                ' The key column is kept in dcGlobalTypes so it can become the primary key below.
                dcGlobalTypes = dtGlobalTypes.Columns.Add("IDGlobalTypes", Type.GetType("System.Int32"))
                dtGlobalTypes.Columns.Add("Title", Type.GetType("System.String"))
                dtGlobalTypes.Columns.Add("AuthorizedRoles", Type.GetType("System.String"))
                dtGlobalTypes.Columns.Add("Sort", Type.GetType("System.Int32"))
                dtGlobalTypes.Columns.Add("Release", Type.GetType("System.Int32"))
                dtGlobalTypes.Columns.Add("aValue", Type.GetType("System.String"))
                dtGlobalTypes.Columns.Add("aNumber", Type.GetType("System.Int32"))
                dtGlobalTypes.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
                dtGlobalTypes.Columns.Add("PortalID", Type.GetType("System.Int32"))
                dtGlobalTypes.Columns.Add("Description", Type.GetType("System.String"))
                dtGlobalTypes.Columns.Add("DisplayStats", Type.GetType("System.Int32"))
                dtGlobalTypes.Columns.Add("GroupType", Type.GetType("System.Int32"))
                dtGlobalTypes.Columns.Add("imgIcon", Type.GetType("System.String"))
                dtGlobalTypes.Columns.Add("Extended", Type.GetType("System.Int32"))
                dtGlobalTypes.Columns.Add("MasterTypeID", Type.GetType("System.Int32"))
                dtGlobalTypes.Columns.Add("imgMedIcon", Type.GetType("System.String"))
                dtGlobalTypes.Columns.Add("RatingType", Type.GetType("System.Int32"))
                dtGlobalTypes.Columns.Add("SubGlobalType", Type.GetType("System.Int32"))
                dtGlobalTypes.Columns.Add("baseValue", Type.GetType("System.Double"))
                ' With this primary key, Rows.Add rejects a second row that has the same
                ' IDGlobalTypes, and DBNull is not allowed in that column.
                dtGlobalTypes.PrimaryKey = New DataColumn() {dcGlobalTypes}

            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                ' After a failure, dsGlobalTypes may still reference a partly built DataSet, so
                ' callers should rely on the returned flag.
                CreateDataSet = False
            End Try
        End Function

        ''' <summary>
        ''' CreatePropertyBag writes its new bag into ToPropertyBag, the function's own return
        ''' variable, passed ByRef; on success that bag is returned with no explicit Return. A
        ''' Nothing result means the specs could not be built, and the function returns at once.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objGlobalTypes As GlobalTypes = Nothing, optional DefaultProperty as String = nothing, Optional DisplayProperty as String = nothing) As PropertyBag
            Try
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                'Single Object
                If objGlobalTypes is Nothing then
                    ' Nothing branch: values come from this object's own fields, in the same order
                    ' as the specs in CreatePropertyBag.
                    ToPropertyBag.Properties("IDGlobalTypes").InitializeValues(_IDGlobalTypes)
                    ToPropertyBag.Properties("Title").InitializeValues(_Title)
                    ToPropertyBag.Properties("AuthorizedRoles").InitializeValues(_AuthorizedRoles)
                    ToPropertyBag.Properties("Sort").InitializeValues(_Sort)
                    ToPropertyBag.Properties("Release").InitializeValues(_Release)
                    ToPropertyBag.Properties("aValue").InitializeValues(_aValue)
                    ToPropertyBag.Properties("aNumber").InitializeValues(_aNumber)
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                    ToPropertyBag.Properties("PortalID").InitializeValues(_PortalID)
                    ToPropertyBag.Properties("Description").InitializeValues(_Description)
                    ToPropertyBag.Properties("DisplayStats").InitializeValues(_DisplayStats)
                    ToPropertyBag.Properties("GroupType").InitializeValues(_GroupType)
                    ToPropertyBag.Properties("imgIcon").InitializeValues(_imgIcon)
                    ToPropertyBag.Properties("Extended").InitializeValues(_Extended)
                    ToPropertyBag.Properties("MasterTypeID").InitializeValues(_MasterTypeID)
                    ToPropertyBag.Properties("imgMedIcon").InitializeValues(_imgMedIcon)
                    ToPropertyBag.Properties("RatingType").InitializeValues(_RatingType)
                    ToPropertyBag.Properties("SubGlobalType").InitializeValues(_SubGlobalType)
                    ToPropertyBag.Properties("baseValue").InitializeValues(_baseValue)
                Else
                'Multiple Objects
                    ToPropertyBag.Properties("IDGlobalTypes").InitializeValues(objGlobalTypes.IDGlobalTypes)
                    ' Values come from objGlobalTypes through its getters, and this object's
                    ' fields are not read. The ByRef parameter is never reassigned.
                    ToPropertyBag.Properties("Title").InitializeValues(objGlobalTypes.Title)
                    ToPropertyBag.Properties("AuthorizedRoles").InitializeValues(objGlobalTypes.AuthorizedRoles)
                    ToPropertyBag.Properties("Sort").InitializeValues(objGlobalTypes.Sort)
                    ToPropertyBag.Properties("Release").InitializeValues(objGlobalTypes.Release)
                    ToPropertyBag.Properties("aValue").InitializeValues(objGlobalTypes.aValue)
                    ToPropertyBag.Properties("aNumber").InitializeValues(objGlobalTypes.aNumber)
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(objGlobalTypes.LastUpdated)
                    ToPropertyBag.Properties("PortalID").InitializeValues(objGlobalTypes.PortalID)
                    ToPropertyBag.Properties("Description").InitializeValues(objGlobalTypes.Description)
                    ToPropertyBag.Properties("DisplayStats").InitializeValues(objGlobalTypes.DisplayStats)
                    ToPropertyBag.Properties("GroupType").InitializeValues(objGlobalTypes.GroupType)
                    ToPropertyBag.Properties("imgIcon").InitializeValues(objGlobalTypes.imgIcon)
                    ToPropertyBag.Properties("Extended").InitializeValues(objGlobalTypes.Extended)
                    ToPropertyBag.Properties("MasterTypeID").InitializeValues(objGlobalTypes.MasterTypeID)
                    ToPropertyBag.Properties("imgMedIcon").InitializeValues(objGlobalTypes.imgMedIcon)
                    ToPropertyBag.Properties("RatingType").InitializeValues(objGlobalTypes.RatingType)
                    ToPropertyBag.Properties("SubGlobalType").InitializeValues(objGlobalTypes.SubGlobalType)
                    ToPropertyBag.Properties("baseValue").InitializeValues(objGlobalTypes.baseValue)
                End If
            Catch exp as Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                ' A failure clears the return variable, so the caller gets Nothing rather than a
                ' half-filled bag.
                ToPropertyBag = Nothing
            End Try

        End Function
        ''' <summary>
        ''' Fills a bag from one row of a DataSet instead of from an object. Row and table are
        ''' chosen by index, and the bag specs come from CreatePropertyBag.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsGlobalTypes As DataSet, optional RowIndex as integer = 0, Optional TableIndex as integer  = 0, optional DefaultProperty as String = nothing, Optional DisplayProperty as String = nothing) As PropertyBag

            If dsGlobalTypes is nothing then
                ' A Nothing DataSet returns a freshly built bag from CreatePropertyBag, with specs
                ' but no values; the Nothing argument is passed ByRef through a temporary.
                return CreatePropertyBag(Nothing)
            End If
            Dim returnvalue as boolean = true
            Try
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim dvGlobalTypes As DataView = New DataView(dsGlobalTypes.Tables(TableIndex))
                ' RowIndex must be below the row count. With two rows, RowIndex 2 skips the
                ' filling and returns the bag with specs only. A negative RowIndex passes this
                ' test, throws in Item and ends in the Catch.
                If dvGlobalTypes.Count > RowIndex Then
                    Dim drGlobalTypes As DataRowView = dvGlobalTypes.Item(RowIndex)
                    ' Cell objects are passed on unconverted, DBNull included; the spec types in
                    ' CreatePropertyBag are not applied here.
                    ToPropertyBag.Properties("IDGlobalTypes").InitializeValues(drGlobalTypes.Item("IDGlobalTypes"))
                    ToPropertyBag.Properties("Title").InitializeValues(drGlobalTypes.Item("Title"))
                    ToPropertyBag.Properties("AuthorizedRoles").InitializeValues(drGlobalTypes.Item("AuthorizedRoles"))
                    ToPropertyBag.Properties("Sort").InitializeValues(drGlobalTypes.Item("Sort"))
                    ToPropertyBag.Properties("Release").InitializeValues(drGlobalTypes.Item("Release"))
                    ToPropertyBag.Properties("aValue").InitializeValues(drGlobalTypes.Item("aValue"))
                    ToPropertyBag.Properties("aNumber").InitializeValues(drGlobalTypes.Item("aNumber"))
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(drGlobalTypes.Item("LastUpdated"))
                    ToPropertyBag.Properties("PortalID").InitializeValues(drGlobalTypes.Item("PortalID"))
                    ToPropertyBag.Properties("Description").InitializeValues(drGlobalTypes.Item("Description"))
                    ToPropertyBag.Properties("DisplayStats").InitializeValues(drGlobalTypes.Item("DisplayStats"))
                    ToPropertyBag.Properties("GroupType").InitializeValues(drGlobalTypes.Item("GroupType"))
                    ToPropertyBag.Properties("imgIcon").InitializeValues(drGlobalTypes.Item("imgIcon"))
                    ToPropertyBag.Properties("Extended").InitializeValues(drGlobalTypes.Item("Extended"))
                    ToPropertyBag.Properties("MasterTypeID").InitializeValues(drGlobalTypes.Item("MasterTypeID"))
                    ToPropertyBag.Properties("imgMedIcon").InitializeValues(drGlobalTypes.Item("imgMedIcon"))
                    ToPropertyBag.Properties("RatingType").InitializeValues(drGlobalTypes.Item("RatingType"))
                    ToPropertyBag.Properties("SubGlobalType").InitializeValues(drGlobalTypes.Item("SubGlobalType"))
                    ToPropertyBag.Properties("baseValue").InitializeValues(drGlobalTypes.Item("baseValue"))
                End If
            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                ToPropertyBag = Nothing
            End Try
            ' Returns the return variable: a filled bag, an unfilled bag when the row is missing,
            ' or Nothing after an error.
            return ToPropertyBag
        End Function
        ''' <summary>
        ''' Same steps as the DataSet overload of ToPropertyBag, but the bag comes from
        ''' CreatePreviewBag with IsReadOnly True. There is no final Return, so VB returns the
        ''' function-name variable.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsGlobalTypes As DataSet, optional RowIndex as integer = 0, Optional TableIndex as integer  = 0, optional DefaultProperty as String = nothing, Optional DisplayProperty as String = nothing) As PropertyBag

            If dsGlobalTypes is nothing then
                ' A Nothing DataSet returns a CreatePropertyBag bag, so unlike the other paths
                ' this result is not marked read-only.
                return CreatePropertyBag(Nothing)
            End If
            Dim returnvalue as boolean = true
            Try
                If CreatePreviewBag(ToPreviewBag, true, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim dvGlobalTypes As DataView = New DataView(dsGlobalTypes.Tables(TableIndex))
                ' Same bound test as ToPropertyBag: when the row is missing, the read-only bag
                ' comes back with specs but no values.
                If dvGlobalTypes.Count > RowIndex Then
                    Dim drGlobalTypes As DataRowView = dvGlobalTypes.Item(RowIndex)
                    ToPreviewBag.Properties("IDGlobalTypes").InitializeValues(drGlobalTypes.Item("IDGlobalTypes"))
                    ToPreviewBag.Properties("Title").InitializeValues(drGlobalTypes.Item("Title"))
                    ToPreviewBag.Properties("AuthorizedRoles").InitializeValues(drGlobalTypes.Item("AuthorizedRoles"))
                    ToPreviewBag.Properties("Sort").InitializeValues(drGlobalTypes.Item("Sort"))
                    ToPreviewBag.Properties("Release").InitializeValues(drGlobalTypes.Item("Release"))
                    ToPreviewBag.Properties("aValue").InitializeValues(drGlobalTypes.Item("aValue"))
                    ToPreviewBag.Properties("aNumber").InitializeValues(drGlobalTypes.Item("aNumber"))
                    ToPreviewBag.Properties("LastUpdated").InitializeValues(drGlobalTypes.Item("LastUpdated"))
                    ToPreviewBag.Properties("PortalID").InitializeValues(drGlobalTypes.Item("PortalID"))
                    ToPreviewBag.Properties("Description").InitializeValues(drGlobalTypes.Item("Description"))
                    ToPreviewBag.Properties("DisplayStats").InitializeValues(drGlobalTypes.Item("DisplayStats"))
                    ToPreviewBag.Properties("GroupType").InitializeValues(drGlobalTypes.Item("GroupType"))
                    ToPreviewBag.Properties("imgIcon").InitializeValues(drGlobalTypes.Item("imgIcon"))
                    ToPreviewBag.Properties("Extended").InitializeValues(drGlobalTypes.Item("Extended"))
                    ToPreviewBag.Properties("MasterTypeID").InitializeValues(drGlobalTypes.Item("MasterTypeID"))
                    ToPreviewBag.Properties("imgMedIcon").InitializeValues(drGlobalTypes.Item("imgMedIcon"))
                    ToPreviewBag.Properties("RatingType").InitializeValues(drGlobalTypes.Item("RatingType"))
                    ToPreviewBag.Properties("SubGlobalType").InitializeValues(drGlobalTypes.Item("SubGlobalType"))
                    ToPreviewBag.Properties("baseValue").InitializeValues(drGlobalTypes.Item("baseValue"))
                End If
            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                ' After an error the caller gets Nothing, not a partly filled preview bag.
                ToPreviewBag = Nothing
            End Try

        End Function

        ''' <summary>
        ''' Builds one read-only preview bag for every current row and returns them in a Hashtable
        ''' whose keys are the bags and whose values are display labels.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsGlobalTypes As DataSet, Optional aHash as SerialHashTable  = nothing, Optional TableIndex as integer  = 0, optional DefaultProperty as String = nothing, Optional DisplayProperty as String = nothing) As HashTable

            ' Returned unchanged when the DataSet is Nothing, so the caller gets an empty
            ' Hashtable rather than Nothing in that case.
            Dim returnvalue as HashTable = new HashTable

            if dsGlobalTypes is nothing then
                return returnvalue
            End If
            Try
                Dim dvGlobalTypes As DataView = New DataView(dsGlobalTypes.Tables(TableIndex))
                Dim pbGlobalTypes as PropertyBag
                Dim drGlobalTypes As DataRowView
                For Each drGlobalTypes In dvGlobalTypes
                    ' A new bag is built for each row. If building one fails, the whole call
                    ' returns Nothing, unlike the empty Hashtable returned for other errors.
                    If CreatePreviewBag(pbGlobalTypes, true, DefaultProperty, DisplayProperty) is Nothing then Return Nothing
                    pbGlobalTypes.Properties("IDGlobalTypes").InitializeValues(drGlobalTypes.Item("IDGlobalTypes"))
                    pbGlobalTypes.Properties("Title").InitializeValues(drGlobalTypes.Item("Title"))
                    pbGlobalTypes.Properties("AuthorizedRoles").InitializeValues(drGlobalTypes.Item("AuthorizedRoles"))
                    pbGlobalTypes.Properties("Sort").InitializeValues(drGlobalTypes.Item("Sort"))
                    pbGlobalTypes.Properties("Release").InitializeValues(drGlobalTypes.Item("Release"))
                    pbGlobalTypes.Properties("aValue").InitializeValues(drGlobalTypes.Item("aValue"))
                    pbGlobalTypes.Properties("aNumber").InitializeValues(drGlobalTypes.Item("aNumber"))
                    pbGlobalTypes.Properties("LastUpdated").InitializeValues(drGlobalTypes.Item("LastUpdated"))
                    pbGlobalTypes.Properties("PortalID").InitializeValues(drGlobalTypes.Item("PortalID"))
                    pbGlobalTypes.Properties("Description").InitializeValues(drGlobalTypes.Item("Description"))
                    pbGlobalTypes.Properties("DisplayStats").InitializeValues(drGlobalTypes.Item("DisplayStats"))
                    pbGlobalTypes.Properties("GroupType").InitializeValues(drGlobalTypes.Item("GroupType"))
                    pbGlobalTypes.Properties("imgIcon").InitializeValues(drGlobalTypes.Item("imgIcon"))
                    pbGlobalTypes.Properties("Extended").InitializeValues(drGlobalTypes.Item("Extended"))
                    pbGlobalTypes.Properties("MasterTypeID").InitializeValues(drGlobalTypes.Item("MasterTypeID"))
                    pbGlobalTypes.Properties("imgMedIcon").InitializeValues(drGlobalTypes.Item("imgMedIcon"))
                    pbGlobalTypes.Properties("RatingType").InitializeValues(drGlobalTypes.Item("RatingType"))
                    pbGlobalTypes.Properties("SubGlobalType").InitializeValues(drGlobalTypes.Item("SubGlobalType"))
                    pbGlobalTypes.Properties("baseValue").InitializeValues(drGlobalTypes.Item("baseValue"))

                    ' The label comes from aHash when it has the row's ID as a string key: ID 7 is
                    ' looked up as "7" and that entry's value is used, and Continue For skips the
                    ' Title fallback. Otherwise the row's Title cell is the label.
                    If Not aHash is nothing then
                        If aHash.ContainsKey(CStr(drGlobalTypes.Item("IDGlobalTypes"))) then
                            returnvalue.Add(pbGlobalTypes, aHash.Item(CStr(drGlobalTypes.Item("IDGlobalTypes"))).value)
                            Continue For
                        End If
                    End IF
                    returnvalue.Add(pbGlobalTypes, drGlobalTypes.Item("Title"))

                Next
            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                ' Any exception throws away the rows gathered so far and returns an empty
                ' Hashtable.
                returnvalue = New HashTable
            End Try

            return returnvalue
        End Function

        ''' <summary>
        ''' Copies a bag back into an object. A Nothing bag returns False and changes nothing.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbGlobalTypes As PropertyBag, Optional ByRef objGlobalTypes as GlobalTypes = nothing, Optional CreateIfNothing as Boolean = False) as boolean

            if pbGlobalTypes is nothing then
                return false
            end if
            Dim returnvalue as boolean = true
            Try
                ' With CreateIfNothing set and no target, a new GlobalTypes is created and handed
                ' back through the ByRef parameter, so the setter branch below fills it instead of
                ' this object.
                If CreateIfNothing AND objGlobalTypes is nothing Then objGlobalTypes = new GlobalTypes
                ' With no target, the bag's values go straight into this object's fields: no
                ' PropertyChange, no dirty flag, no Validate.
                If objGlobalTypes is nothing then
                    _IDGlobalTypes = CType(pbGlobalTypes.Properties("IDGlobalTypes").Value, Integer)
                    _Title = CType(pbGlobalTypes.Properties("Title").Value, String)
                    _AuthorizedRoles = CType(pbGlobalTypes.Properties("AuthorizedRoles").Value, String)
                    _Sort = CType(pbGlobalTypes.Properties("Sort").Value, Integer)
                    _Release = CType(pbGlobalTypes.Properties("Release").Value, Integer)
                    _aValue = CType(pbGlobalTypes.Properties("aValue").Value, String)
                    _aNumber = CType(pbGlobalTypes.Properties("aNumber").Value, Integer)
                    _LastUpdated = CType(pbGlobalTypes.Properties("LastUpdated").Value, DateTime)
                    ' PortalID here, and MasterTypeID below, are read through RawValue.ToInt32
                    ' while every other value uses Value; CType then converts the result.
                    _PortalID = CType(pbGlobalTypes.Properties("PortalID").RawValue.ToInt32, Integer)
                    _Description = CType(pbGlobalTypes.Properties("Description").Value, String)
                    _DisplayStats = CType(pbGlobalTypes.Properties("DisplayStats").Value, Integer)
                    _GroupType = CType(pbGlobalTypes.Properties("GroupType").Value, Integer)
                    _imgIcon = CType(pbGlobalTypes.Properties("imgIcon").Value, String)
                    _Extended = CType(pbGlobalTypes.Properties("Extended").Value, Integer)
                    _MasterTypeID = CType(pbGlobalTypes.Properties("MasterTypeID").RawValue.ToInt32, Integer)
                    _imgMedIcon = CType(pbGlobalTypes.Properties("imgMedIcon").Value, String)
                    _RatingType = CType(pbGlobalTypes.Properties("RatingType").Value, Integer)
                    _SubGlobalType = CType(pbGlobalTypes.Properties("SubGlobalType").Value, Integer)
                    _baseValue = CType(pbGlobalTypes.Properties("baseValue").Value, Double)
                Else
                    ' With a target, values go through its public setters. Each changed value
                    ' calls PropertyChange and marks the target dirty, a cancelled change leaves
                    ' that field as it was, and unchanged values are skipped.
                    objGlobalTypes.IDGlobalTypes = CType(pbGlobalTypes.Properties("IDGlobalTypes").Value, Integer)
                    objGlobalTypes.Title = CType(pbGlobalTypes.Properties("Title").Value, String)
                    objGlobalTypes.AuthorizedRoles = CType(pbGlobalTypes.Properties("AuthorizedRoles").Value, String)
                    objGlobalTypes.Sort = CType(pbGlobalTypes.Properties("Sort").Value, Integer)
                    objGlobalTypes.Release = CType(pbGlobalTypes.Properties("Release").Value, Integer)
                    objGlobalTypes.aValue = CType(pbGlobalTypes.Properties("aValue").Value, String)
                    objGlobalTypes.aNumber = CType(pbGlobalTypes.Properties("aNumber").Value, Integer)
                    objGlobalTypes.LastUpdated = CType(pbGlobalTypes.Properties("LastUpdated").Value, DateTime)
                    objGlobalTypes.PortalID = CType(pbGlobalTypes.Properties("PortalID").RawValue.ToInt32, Integer)
                    objGlobalTypes.Description = CType(pbGlobalTypes.Properties("Description").Value, String)
                    objGlobalTypes.DisplayStats = CType(pbGlobalTypes.Properties("DisplayStats").Value, Integer)
                    objGlobalTypes.GroupType = CType(pbGlobalTypes.Properties("GroupType").Value, Integer)
                    objGlobalTypes.imgIcon = CType(pbGlobalTypes.Properties("imgIcon").Value, String)
                    objGlobalTypes.Extended = CType(pbGlobalTypes.Properties("Extended").Value, Integer)
                    objGlobalTypes.MasterTypeID = CType(pbGlobalTypes.Properties("MasterTypeID").RawValue.ToInt32, Integer)
                    objGlobalTypes.imgMedIcon = CType(pbGlobalTypes.Properties("imgMedIcon").Value, String)
                    objGlobalTypes.RatingType = CType(pbGlobalTypes.Properties("RatingType").Value, Integer)
                    objGlobalTypes.SubGlobalType = CType(pbGlobalTypes.Properties("SubGlobalType").Value, Integer)
                    objGlobalTypes.baseValue = CType(pbGlobalTypes.Properties("baseValue").Value, Double)
                End If
            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                ' Any failed cast or missing property returns False after handling; values
                ' assigned before the failure stay in place.
                returnvalue = false
            End Try
            return returnvalue
        End Function
        'PropertyDefs
        Public Function CreatePropertyBag(ByRef pbBag as PropertyBag, optional DefaultProperty as String = nothing, Optional DisplayProperty as String = nothing) As PropertyBag
            ' Builds an empty, editable bag with one spec per field. Each spec takes its display
            ' title, category and description from the Properties entry registered in
            ' LoadProperties.
            Try
                pbBag = New PropertyBag
                Dim ps As PropertySpec
                ps = New PropertySpec("IDGlobalTypes", Properties("IDGlobalTypes").Title, GetType(Integer), Properties("IDGlobalTypes").Category, Properties("IDGlobalTypes").Description)
                ' The key spec is read-only, so an editor built from this bag cannot change the
                ' ID.
                ps.IsReadOnly = True
                ' DisplayProperty is passed through even when it is Nothing. DefaultProperty falls
                ' back to "IDGlobalTypes".
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty is Nothing Then
                    pbBag.DefaultProperty = "IDGlobalTypes"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(ps)


                ' Spec type depends on the field: PropertyTextSpec for Title, aValue, imgIcon and
                ' imgMedIcon; PropertyRoleSpec for AuthorizedRoles; PropertyHTMLSpec for
                ' Description; plain PropertySpec, typed Integer, DateTime or Double, for the
                ' rest. These names are the keys that ToPropertyBag, ToPreviewBag, ToPreviewBags
                ' and FromPropertyBag look up.
                ps = New PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("AuthorizedRoles", Properties("AuthorizedRoles").Title, GetType(String), Properties("AuthorizedRoles").Category, Properties("AuthorizedRoles").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("Sort", Properties("Sort").Title, GetType(Integer), Properties("Sort").Category, Properties("Sort").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("aValue", Properties("aValue").Title, GetType(String), Properties("aValue").Category, Properties("aValue").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("aNumber", Properties("aNumber").Title, GetType(Integer), Properties("aNumber").Category, Properties("aNumber").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyHTMLSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("DisplayStats", Properties("DisplayStats").Title, GetType(Integer), Properties("DisplayStats").Category, Properties("DisplayStats").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("GroupType", Properties("GroupType").Title, GetType(Integer), Properties("GroupType").Category, Properties("GroupType").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("imgIcon", Properties("imgIcon").Title, GetType(String), Properties("imgIcon").Category, Properties("imgIcon").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("Extended", Properties("Extended").Title, GetType(Integer), Properties("Extended").Category, Properties("Extended").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("MasterTypeID", Properties("MasterTypeID").Title, GetType(Integer), Properties("MasterTypeID").Category, Properties("MasterTypeID").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("imgMedIcon", Properties("imgMedIcon").Title, GetType(String), Properties("imgMedIcon").Category, Properties("imgMedIcon").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("RatingType", Properties("RatingType").Title, GetType(Integer), Properties("RatingType").Category, Properties("RatingType").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("SubGlobalType", Properties("SubGlobalType").Title, GetType(Integer), Properties("SubGlobalType").Category, Properties("SubGlobalType").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("baseValue", Properties("baseValue").Title, GetType(Double), Properties("baseValue").Category, Properties("baseValue").Description)
                pbBag.Properties.Add(ps)
            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                ' After an error, both the ByRef bag and the return value are Nothing, which the
                ' callers check.
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Adds the same 19 specs as CreatePropertyBag, in the same order and with the same types,
        ''' so a change to either list has to be made to both.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag as PropertyBag, optional IsReadOnly as Boolean  = true, optional DefaultProperty as String = nothing, Optional DisplayProperty as String = nothing) As PropertyBag
            Try
                pbBag = New PropertyBag
                Dim ps As PropertySpec
                ps = New PropertySpec("IDGlobalTypes", Properties("IDGlobalTypes").Title, GetType(Integer), Properties("IDGlobalTypes").Category, Properties("IDGlobalTypes").Description)
                ps.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty is Nothing Then
                    pbBag.DefaultProperty = "IDGlobalTypes"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(ps)


                ps = New PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyRoleSpec("AuthorizedRoles", Properties("AuthorizedRoles").Title, GetType(String), Properties("AuthorizedRoles").Category, Properties("AuthorizedRoles").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("Sort", Properties("Sort").Title, GetType(Integer), Properties("Sort").Category, Properties("Sort").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("aValue", Properties("aValue").Title, GetType(String), Properties("aValue").Category, Properties("aValue").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("aNumber", Properties("aNumber").Title, GetType(Integer), Properties("aNumber").Category, Properties("aNumber").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyHTMLSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("DisplayStats", Properties("DisplayStats").Title, GetType(Integer), Properties("DisplayStats").Category, Properties("DisplayStats").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("GroupType", Properties("GroupType").Title, GetType(Integer), Properties("GroupType").Category, Properties("GroupType").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("imgIcon", Properties("imgIcon").Title, GetType(String), Properties("imgIcon").Category, Properties("imgIcon").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("Extended", Properties("Extended").Title, GetType(Integer), Properties("Extended").Category, Properties("Extended").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("MasterTypeID", Properties("MasterTypeID").Title, GetType(Integer), Properties("MasterTypeID").Category, Properties("MasterTypeID").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("imgMedIcon", Properties("imgMedIcon").Title, GetType(String), Properties("imgMedIcon").Category, Properties("imgMedIcon").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("RatingType", Properties("RatingType").Title, GetType(Integer), Properties("RatingType").Category, Properties("RatingType").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("SubGlobalType", Properties("SubGlobalType").Title, GetType(Integer), Properties("SubGlobalType").Category, Properties("SubGlobalType").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("baseValue", Properties("baseValue").Title, GetType(Double), Properties("baseValue").Category, Properties("baseValue").Description)
                pbBag.Properties.Add(ps)
                ' The read-only flag is set only after every spec has been added, and its default
                ' is True.
                pbBag.IsReadOnly = IsReadOnly
            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                pbBag = Nothing
            End Try
            Return pbBag
        End Function
        ''' <summary>
        ''' Registers the display title, description and category for each property. Both bag
        ''' builders read them through Properties(name), so each key here must match the names used
        ''' there exactly.
        ''' </summary>
        Protected overrides Sub LoadProperties()
            Properties.Add("IDGlobalTypes", new PropertyDefinition("IDGlobalTypes","Unique ID","The unique id assigned to the record","Miscellaneous"))
            Properties.Add("Title", new PropertyDefinition("Title","Title","The title of the type","General Information"))
            Properties.Add("AuthorizedRoles", new PropertyDefinition("AuthorizedRoles","Authorized Roles","The roles permitted to access","General Information"))
            Properties.Add("Sort", new PropertyDefinition("Sort","Sort","The order in which it is displayed","Miscellaneous"))
            Properties.Add("Release", new PropertyDefinition("Release","Status","Whether the record is released","General Information"))
            Properties.Add("aValue", new PropertyDefinition("aValue","Value","The text value for the type","General Information"))
            Properties.Add("aNumber", new PropertyDefinition("aNumber","Number","The numeric value for the type","General Information"))
            Properties.Add("LastUpdated", new PropertyDefinition("LastUpdated","Last Updated","The unique id assigned to the record","Miscellaneous"))
            Properties.Add("PortalID", new PropertyDefinition("PortalID","Portal","The applicable portal","Miscellaneous"))
            Properties.Add("Description", new PropertyDefinition("Description","Description","The description for the type","Detailed Information"))
            Properties.Add("DisplayStats", new PropertyDefinition("DisplayStats","Display Stats","Whether to display statictics","Detailed Information"))
            Properties.Add("GroupType", new PropertyDefinition("GroupType","Group Type","The parent type it belongs to","Detailed Information"))
            Properties.Add("imgIcon", new PropertyDefinition("imgIcon","Icon","The 16x16 icon that represents the type","Detailed Information"))
            Properties.Add("Extended", new PropertyDefinition("Extended","Extended","Additional information for the type","Detailed Information"))
            Properties.Add("MasterTypeID", new PropertyDefinition("MasterTypeID","Master Type","The global type (default) it is assigned to","Miscellaneous"))
            Properties.Add("imgMedIcon", new PropertyDefinition("imgMedIcon","Medium Icon","The 32x32 icon that represents the type","Detailed Information"))
            Properties.Add("RatingType", new PropertyDefinition("RatingType","Rating Type","The rating assigned to the type","Detailed Information"))
            Properties.Add("SubGlobalType", new PropertyDefinition("SubGlobalType","Sub Global Type","A child type that is beneath","Miscellaneous"))
            Properties.Add("baseValue", new PropertyDefinition("baseValue","Base Value","The numeric base to compare types of the same level to","Detailed Information"))
        End Sub
    #Region "IConvertible Members"

        ''' <summary>
        ''' Reports Object, so Convert routines call the interface methods below rather than
        ''' treating the instance as a primitive.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            ' A key above zero counts as True: ID 5 gives True, and 0 or a negative ID gives
            ' False.
            If _IDGlobalTypes > 0 Then
                Return True
            End If
            Return False
        End Function

        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            ' Convert.ToByte throws OverflowException outside 0 to 255; ID 300, for example,
            ' fails.
            Return System.Convert.ToByte(_IDGlobalTypes)
        End Function

        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            ' Convert.ToChar(Int32) throws OverflowException for negative IDs and for IDs above
            ' 65535; ID 65 gives 'A'.
            Return System.Convert.ToChar(_IDGlobalTypes)
        End Function

        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime
            ' The only conversion that does not use the key: it returns LastUpdated, and the
            ' provider is ignored.
            Return _LastUpdated
        End Function

        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As System.Decimal Implements System.IConvertible.ToDecimal
            ' An exact widening conversion of the key; every Integer ID fits in a Decimal.
            Return System.Convert.ToDecimal(_IDGlobalTypes)
        End Function

        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            ' Exact for every Integer key, since a Double holds all 32-bit integers without
            ' rounding.
            Return Convert.ToDouble(_IDGlobalTypes)
        End Function

        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            ' Throws OverflowException for IDs outside -32768 to 32767.
            Return Convert.ToInt16(_IDGlobalTypes)
        End Function

        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            ' Returns the key with no conversion, so it can never fail.
            Return _IDGlobalTypes
        End Function

        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            ' A widening conversion that cannot overflow for any Integer key.
            Return Convert.ToInt64(_IDGlobalTypes)
        End Function

        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
             ' Throws OverflowException for IDs outside -128 to 127.
             Return Convert.ToSByte(_IDGlobalTypes)
       End Function

        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            ' A Single holds integers exactly only up to 16,777,216, so larger IDs can round:
            ' 16,777,217 becomes 16,777,216.
            Return Convert.ToSingle(_IDGlobalTypes)
        End Function

        Public Shadows Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            ' Gives the same text as the parameterless ToString, and the provider is ignored.
            Return Convert.ToString(_IDGlobalTypes)
        End Function

        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            ' Converts the key to the requested type; GetType(String) with ID 42 gives "42".
            ' Narrow targets overflow as in the methods above, and an unsupported target type
            ' raises InvalidCastException.
            Return Convert.ChangeType(_IDGlobalTypes, conversionType)
        End Function

        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
             ' Throws OverflowException for negative IDs and for IDs above 65535.
             Return Convert.ToUInt16(_IDGlobalTypes)
        End Function

        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            ' Throws OverflowException for negative IDs; every non-negative Integer fits.
            Return Convert.ToUInt32(_IDGlobalTypes)
        End Function

        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            ' Throws OverflowException for negative IDs; every non-negative Integer fits.
            Return Convert.ToUInt64(_IDGlobalTypes)
        End Function

    #End Region


    End Class
End Namespace
