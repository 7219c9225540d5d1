' Holds one Flash record's twenty column values and moves them between typed properties, a
' one-table ADO.NET DataSet, editable and preview property bags, and IConvertible conversions
' based mostly on the key. Property setters send each real change through PropertyChange, which
' can cancel it, then mark the object dirty and call Validate. Constructors, Fill and the
' direct-load modes of the From... methods write the fields without that path. Every lookup
' between CreateDataset, LoadProperties, the bag builders and the loaders is by string name, so
' those names must stay identical. Option Strict Off lets untyped cell and bag values be assigned
' to typed fields with runtime conversions.
Option Strict Off
Option Explicit On 

Imports System.ComponentModel
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport

	'************************************************************************************
	'''<summary>
	''' Transport Class for Flash
	''' </summary>
    <System.Xml.Serialization.XmlRootAttribute("Flash")> _
        <System.Serializable()> _
    Public Class Flash : Inherits beldaVan.Transport.Base : Implements IConvertible

#Region "Private Variables"
        ''' <summary>
        ''' Primary key. A value of 0 marks a record that has no id yet. Equals, both ToString
        ''' members and all IConvertible members except ToDateTime read this field.
        ''' </summary>
        Private _IDFlash As Integer = 0
        Private _CreatedByUsersID As Integer = 0
        Private _OwnerUserID As Integer = 0
        ''' <summary>
        ''' Default date until a real value is loaded. _expireDate starts from the same literal, so
        ''' comparing the two on a new object shows no difference.
        ''' </summary>
        Private _CreatedDate As DateTime = #1/1/1970#
        Private _Title As String = ""
        Private _flashFile As String = ""
        Private _classID As String = ""
        Private _codebase As String = ""
        Private _name As String = ""
        ''' <summary>
        ''' Width and height are kept as text, matching their String columns in CreateDataset and
        ''' their text specs in CreatePropertyBag.
        ''' </summary>
        Private _width As String = ""
        Private _height As String = ""
        Private _quality As Integer = 0
        Private _bgcolor As String = ""
        Private _expireDate As DateTime = #1/1/1970#
        ''' <summary>
        ''' Has no initializer, so a new instance starts with False.
        ''' </summary>
        Private _IsLoop As Boolean
        Private _FlashTypeID As Integer = 0
        Private _SuggestedFlag As Integer = 0
        Private _PortalID As Integer = 0
        Private _Release As Integer = 0
        ''' <summary>
        ''' Now is evaluated when each instance is constructed, so a new object carries its creation
        ''' time until Fill, a loader or the setter replaces it. ToDateTime returns this field.
        ''' </summary>
        Private _LastUpdated As DateTime = Now
#End Region

#Region "Validation and Initialization"

        '************************************************************************************
        '''<summary>
        ''' Validate the properties of your object here, comment out or delete if not necessary
        ''' </summary>
        ''' <remarks>
        '''	Use this function to valid your object it it has been modified.  In other words
        '''	make sure you check to see if a value changed or not.
        '''</remarks>
        Public Overrides Sub Validate()

            ' Makes no checks, so the object is marked valid after every constructor, Fill and
            ' every accepted property change. Any rule added here runs on all of those calls,
            ' including once per object in FromDataSet's array mode.
            _Valid = True

        End Sub

        '************************************************************************************
        '''<summary>
        ''' Initialize the object with all column values
        ''' </summary>
        ''' <remarks>
        '''	Use this function to initialize instance
        '''</remarks>
        Public Sub New()

            ' The "Flash" string passed to the base matches the table name built in CreateDataset
            ' and the XML root name on the class.
            MyBase.New("Flash")

            'Instantiate classes
            Validate()

        End Sub

        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            ' Behaves like the parameterless constructor, except that the caller's cache manager
            ' is assigned to the inherited Cache member before Validate runs.
            MyBase.New("Flash")

            'Instantiate classes
            Cache = aCache

            Validate()
        End Sub

        '************************************************************************************
        '''<summary>
        ''' Initialize the object with all column values
        ''' </summary>
        ''' <remarks>
        '''	Use this function to initialize values on a new instance
        '''</remarks>
        Public Sub New(ByVal IDFlash As Integer, ByVal CreatedByUsersID As Integer, ByVal OwnerUserID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal flashFile As String, ByVal classID As String, ByVal codebase As String, ByVal name As String, ByVal width As String, ByVal height As String, ByVal quality As Integer, ByVal bgcolor As String, ByVal expireDate As DateTime, ByVal IsLoop As Boolean, ByVal FlashTypeID As Integer, ByVal SuggestedFlag As Integer, ByVal PortalID As Integer, ByVal Release As Integer, ByVal LastUpdated As DateTime)
            ' Fields are assigned directly rather than through the properties, so no
            ' PropertyChange notice is raised and _IsDirty is not set by this constructor.
            MyBase.New("Flash")

            'Instantiate Classes
            _IDFlash = IDFlash
            _CreatedByUsersID = CreatedByUsersID
            _OwnerUserID = OwnerUserID
            _CreatedDate = CreatedDate
            _Title = Title
            _flashFile = flashFile
            _classID = classID
            _codebase = codebase
            _name = name
            _width = width
            _height = height
            _quality = quality
            _bgcolor = bgcolor
            _expireDate = expireDate
            _IsLoop = IsLoop
            _FlashTypeID = FlashTypeID
            _SuggestedFlag = SuggestedFlag
            _PortalID = PortalID
            _Release = Release
            _LastUpdated = LastUpdated

            ' Validate runs once, after all twenty fields hold their new values, so it sees a
            ' complete record.
            Validate()

        End Sub

#End Region

#Region "Public Setable Items"

        '************************************************************************************
        '''<summary>
        ''' Set values for the instance of Flash
        ''' </summary>
        ''' <remarks>
        '''	Use this function re-initialize the values of the instance
        '''</remarks>
        Public Sub Fill(ByVal IDFlash As Integer, ByVal CreatedByUsersID As Integer, ByVal OwnerUserID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal flashFile As String, ByVal classID As String, ByVal codebase As String, ByVal name As String, ByVal width As String, ByVal height As String, ByVal quality As Integer, ByVal bgcolor As String, ByVal expireDate As DateTime, ByVal IsLoop As Boolean, ByVal FlashTypeID As Integer, ByVal SuggestedFlag As Integer, ByVal PortalID As Integer, ByVal Release As Integer, ByVal LastUpdated As DateTime)

            ' Mirrors the full constructor for an existing instance. Values replace the fields
            ' without cancellation or dirty marking, which is why FromDataSet can use it to load
            ' freshly created objects without flagging them as edited.
            _IDFlash = IDFlash
            _CreatedByUsersID = CreatedByUsersID
            _OwnerUserID = OwnerUserID
            _CreatedDate = CreatedDate
            _Title = Title
            _flashFile = flashFile
            _classID = classID
            _codebase = codebase
            _name = name
            _width = width
            _height = height
            _quality = quality
            _bgcolor = bgcolor
            _expireDate = expireDate
            _IsLoop = IsLoop
            _FlashTypeID = FlashTypeID
            _SuggestedFlag = SuggestedFlag
            _PortalID = PortalID
            _Release = Release
            _LastUpdated = LastUpdated

            ' A single Validate at the end means a partly updated record is never validated.
            Validate()

        End Sub

#End Region

#Region "Public virtual Items"

        '************************************************************************************
        '''<summary>
        ''' Used to display the primary key
        ''' </summary>
        ''' <remarks>
        '''	Returns the IDFlash primary key as text
        '''</remarks>
        Public Overloads Function ToString() As String

            ' Returns only the key as text: an IDFlash of 42 gives "42" and an unsaved record
            ' gives "0". Title and the other fields play no part.
            Return _IDFlash.ToString

        End Function

        '************************************************************************************
        '''<summary>
        ''' Is the object equal to another object
        ''' </summary>
        ''' <param name="obj">Another Flash class</param>
        ''' <remarks>
        '''	Use this function to compare object of the Flash type.  It will return True
        '''	if the primary key is the same
        '''</remarks>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean

            ' The runtime types must match exactly, so an instance of a derived type never equals
            ' a Flash, even with the same key.
            If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then Return False

            ' Equality is by key only. Two different unsaved records, both at 0, compare equal,
            ' and so do two copies of record 42 with different titles.
            Return CType(obj, Flash).IDFlash = IDFlash

        End Function

        '************************************************************************************
        '''<summary>
        ''' Get/Set the IDFlash primary key
        ''' </summary>
        ''' <value>Integer</value>
        ''' <remarks>
        '''	NEVER Set the value here.  The purpose of the ID is so that it can
        '''	programatically be set in the database.  Use IDFlash to cheat the system
        '''	and change teh primary key.  Do so at your own peril.
        '''</remarks>
        <System.ComponentModel.BrowsableAttribute(False), Xml.Serialization.XmlIgnore()> _
        Public Overrides Property ID() As Integer
            Get
                Return _IDFlash
            End Get
            Set(ByVal Value As Integer)
                ' Assigning the current id is a no-op with no notice. Otherwise the notice uses
                ' the public name "IDFlash", so listeners see the same name whether ID or IDFlash
                ' was assigned.
                If Value <> _IDFlash Then
                    Dim Cancel As Boolean = False
                    ' PropertyChange receives the new value, the current value and the Cancel
                    ' flag. The dirty mark, assignment and Validate below happen only when Cancel
                    ' is still False after the call.
                    PropertyChange(Me, "IDFlash", Value, _IDFlash, Cancel)
                    If Not Cancel Then
                        ' The dirty flag is set before the field is written and before Validate
                        ' runs, so Validate always sees the object as dirty on this path.
                        _IsDirty = True
                        _IDFlash = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' IDFlash is the serialized and browsable form of the key. ID carries attributes that hide
        ''' it from XML serialization and from property browsing.
        ''' </summary>
        <System.ComponentModel.Description("The unique id assigned to the record"), Xml.Serialization.XmlAttribute("IDFlash")> _
        Public Property IDFlash() As Integer
            Get
                Return _IDFlash
            End Get
            Set(ByVal Value As Integer)
                ' Delegates to ID, so the change check, notification and dirty marking exist in
                ' one place for both names.
                Me.ID = Value
            End Set
        End Property

        '************************************************************************************
        '''<summary>
        ''' Get/Set value for CreatedByUsersID member
        ''' </summary>
        ''' <value>Integer</value>
        ''' <remarks>
        '''	Use this function to set/get CreatedByUsersID member variable
        '''</remarks>
        <System.Xml.Serialization.XmlAttributeAttribute("CreatedByUsersID"), Description("")> Public Property CreatedByUsersID() As Integer
            Get
                Return _CreatedByUsersID
            End Get
            Set(ByVal Value As Integer)
                ' Uses the same pattern as ID: an unequal value, then PropertyChange with a cancel
                ' flag, then the dirty mark, the assignment and Validate. The remaining setters
                ' repeat this pattern with their own names.
                If Value <> _CreatedByUsersID Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _CreatedByUsersID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        '************************************************************************************
        '''<summary>
        ''' Get/Set value for OwnerUserID member
        ''' </summary>
        ''' <value>Integer</value>
        ''' <remarks>
        '''	Use this function to set/get OwnerUserID member variable
        '''</remarks>
        <System.Xml.Serialization.XmlAttributeAttribute("OwnerUserID"), Description("")> Public Property OwnerUserID() As Integer
            Get
                Return _OwnerUserID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _OwnerUserID Then

                    Dim Cancel As Boolean = False

                    ' An unchanged value returns before PropertyChange. Repeated assignments of
                    ' the same owner therefore neither notify listeners nor mark the object dirty.
                    PropertyChange(Me, "OwnerUserID", Value, _OwnerUserID, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _OwnerUserID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        '************************************************************************************
        '''<summary>
        ''' Get/Set value for CreatedDate member
        ''' </summary>
        ''' <value>DateTime</value>
        ''' <remarks>
        '''	Use this function to set/get CreatedDate member variable
        '''</remarks>
        <System.Xml.Serialization.XmlAttributeAttribute("CreatedDate"), Description("")> Public Property CreatedDate() As DateTime
            Get
                Return _CreatedDate
            End Get
            Set(ByVal Value As DateTime)
                ' Compares full DateTime values, so a date that differs only in its time part
                ' still counts as a change and is reported.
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

        '************************************************************************************
        '''<summary>
        ''' Get/Set value for Title member
        ''' </summary>
        ''' <value>String</value>
        ''' <remarks>
        '''	Use this function to set/get Title member variable
        '''</remarks>
        <System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("Title")> _
        Public Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                ' VB string comparison treats Nothing and "" as equal. Assigning Nothing to an
                ' empty Title is therefore not a change, and the field stays "".
                If Value <> _Title Then

                    Dim Cancel As Boolean = False

                    PropertyChange(Me, "Title", Value, _Title, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _Title = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        '************************************************************************************
        '''<summary>
        ''' Get/Set value for flashFile member
        ''' </summary>
        ''' <value>String</value>
        ''' <remarks>
        '''	Use this function to set/get flashFile member variable
        '''</remarks>
        <System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("flashFile")> _
        Public Property flashFile() As String
            Get
                Return _flashFile
            End Get
            Set(ByVal Value As String)
                ' Any string is accepted. Nothing here or in Validate checks that the value names
                ' an existing file.
                If Value <> _flashFile Then

                    Dim Cancel As Boolean = False

                    PropertyChange(Me, "flashFile", Value, _flashFile, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _flashFile = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        '************************************************************************************
        '''<summary>
        ''' Get/Set value for classID member
        ''' </summary>
        ''' <value>String</value>
        ''' <remarks>
        '''	Use this function to set/get classID member variable
        '''</remarks>
        <System.Xml.Serialization.XmlAttributeAttribute("classID"), Description("")> Public Property classID() As String
            Get
                Return _classID
            End Get
            Set(ByVal Value As String)
                If Value <> _classID Then

                    Dim Cancel As Boolean = False

                    PropertyChange(Me, "classID", Value, _classID, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _classID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        '************************************************************************************
        '''<summary>
        ''' Get/Set value for codebase member
        ''' </summary>
        ''' <value>String</value>
        ''' <remarks>
        '''	Use this function to set/get codebase member variable
        '''</remarks>
        <System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("codebase")> _
        Public Property codebase() As String
            Get
                Return _codebase
            End Get
            Set(ByVal Value As String)
                If Value <> _codebase Then

                    Dim Cancel As Boolean = False

                    PropertyChange(Me, "codebase", Value, _codebase, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _codebase = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        '************************************************************************************
        '''<summary>
        ''' Get/Set value for name member
        ''' </summary>
        ''' <value>String</value>
        ''' <remarks>
        '''	Use this function to set/get name member variable
        '''</remarks>
        <System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("name")> _
        Public Property name() As String
            Get
                Return _name
            End Get
            Set(ByVal Value As String)
                If Value <> _name Then

                    Dim Cancel As Boolean = False

                    PropertyChange(Me, "name", Value, _name, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _name = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        '************************************************************************************
        '''<summary>
        ''' Get/Set value for width member
        ''' </summary>
        ''' <value>String</value>
        ''' <remarks>
        '''	Use this function to set/get width member variable
        '''</remarks>
        <System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("width")> _
        Public Property width() As String
            Get
                Return _width
            End Get
            Set(ByVal Value As String)
                If Value <> _width Then

                    Dim Cancel As Boolean = False

                    ' Stored as text, so values such as "100" and "100%" are both accepted. No
                    ' numeric parsing happens here or in the loaders.
                    PropertyChange(Me, "width", Value, _width, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _width = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        '************************************************************************************
        '''<summary>
        ''' Get/Set value for height member
        ''' </summary>
        ''' <value>String</value>
        ''' <remarks>
        '''	Use this function to set/get height member variable
        '''</remarks>
        <System.Xml.Serialization.XmlAttributeAttribute("height"), Description("")> Public Property height() As String
            Get
                Return _height
            End Get
            Set(ByVal Value As String)
                If Value <> _height Then

                    Dim Cancel As Boolean = False

                    PropertyChange(Me, "height", Value, _height, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _height = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        '************************************************************************************
        '''<summary>
        ''' Get/Set value for quality member
        ''' </summary>
        ''' <value>Integer</value>
        ''' <remarks>
        '''	Use this function to set/get quality member variable
        '''</remarks>
        <System.Xml.Serialization.XmlAttributeAttribute("quality"), Description("")> Public Property quality() As Integer
            Get
                Return _quality
            End Get
            Set(ByVal Value As Integer)
                If Value <> _quality Then

                    Dim Cancel As Boolean = False

                    ' Any Integer is accepted, including zero and negative values. No range is
                    ' enforced anywhere in the object.
                    PropertyChange(Me, "quality", Value, _quality, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _quality = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        '************************************************************************************
        '''<summary>
        ''' Get/Set value for bgcolor member
        ''' </summary>
        ''' <value>String</value>
        ''' <remarks>
        '''	Use this function to set/get bgcolor member variable
        '''</remarks>
        <System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("bgcolor")> _
        Public Property bgcolor() As String
            Get
                Return _bgcolor
            End Get
            Set(ByVal Value As String)
                If Value <> _bgcolor Then

                    Dim Cancel As Boolean = False

                    ' Accepts any string. The only format limits are those the editable bag's text
                    ' spec may apply.
                    PropertyChange(Me, "bgcolor", Value, _bgcolor, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _bgcolor = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        '************************************************************************************
        '''<summary>
        ''' Get/Set value for expireDate member
        ''' </summary>
        ''' <value>DateTime</value>
        ''' <remarks>
        '''	Use this function to set/get expireDate member variable
        '''</remarks>
        <System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("expireDate")> _
        Public Property expireDate() As DateTime
            Get
                Return _expireDate
            End Get
            Set(ByVal Value As DateTime)
                If Value <> _expireDate Then

                    Dim Cancel As Boolean = False

                    ' No comparison with CreatedDate or the current time is made, so an expiry
                    ' earlier than creation is accepted.
                    PropertyChange(Me, "expireDate", Value, _expireDate, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _expireDate = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        '************************************************************************************
        '''<summary>
        ''' Get/Set value for IsLoop member
        ''' </summary>
        ''' <value>Boolean</value>
        ''' <remarks>
        '''	Use this function to set/get IsLoop member variable
        '''</remarks>
        <System.Xml.Serialization.XmlAttributeAttribute("IsLoop"), Description("")> Public Property IsLoop() As Boolean
            Get
                Return _IsLoop
            End Get
            Set(ByVal Value As Boolean)
                If Value <> _IsLoop Then

                    Dim Cancel As Boolean = False

                    ' Boolean comparison means only a real toggle raises PropertyChange and marks
                    ' the object dirty.
                    PropertyChange(Me, "IsLoop", Value, _IsLoop, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _IsLoop = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        '************************************************************************************
        '''<summary>
        ''' Get/Set value for FlashTypeID member
        ''' </summary>
        ''' <value>Integer</value>
        ''' <remarks>
        '''	Use this function to set/get FlashTypeID member variable
        '''</remarks>
        <System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("FlashTypeID")> _
        Public Property FlashTypeID() As Integer
            Get
                Return _FlashTypeID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _FlashTypeID Then

                    Dim Cancel As Boolean = False

                    ' The value is stored as given. Nothing checks that it refers to an existing
                    ' type record.
                    PropertyChange(Me, "FlashTypeID", Value, _FlashTypeID, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _FlashTypeID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        '************************************************************************************
        '''<summary>
        ''' Get/Set value for SuggestedFlag member
        ''' </summary>
        ''' <value>Integer</value>
        ''' <remarks>
        '''	Use this function to set/get SuggestedFlag member variable
        '''</remarks>
        <System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("SuggestedFlag")> _
        Public Property SuggestedFlag() As Integer
            Get
                Return _SuggestedFlag
            End Get
            Set(ByVal Value As Integer)
                If Value <> _SuggestedFlag Then

                    Dim Cancel As Boolean = False

                    PropertyChange(Me, "SuggestedFlag", Value, _SuggestedFlag, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _SuggestedFlag = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        '************************************************************************************
        '''<summary>
        ''' Get/Set value for PortalID member
        ''' </summary>
        ''' <value>Integer</value>
        ''' <remarks>
        '''	Use this function to set/get PortalID member variable
        '''</remarks>
        <System.Xml.Serialization.XmlAttributeAttribute("PortalID"), Description("")> Public Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _PortalID Then

                    Dim Cancel As Boolean = False

                    ' Like the other integer identifiers, stored as given without any lookup.
                    PropertyChange(Me, "PortalID", Value, _PortalID, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _PortalID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        '************************************************************************************
        '''<summary>
        ''' Get/Set value for Release member
        ''' </summary>
        ''' <value>Integer</value>
        ''' <remarks>
        '''	Use this function to set/get Release member variable
        '''</remarks>
        <System.Xml.Serialization.XmlAttributeAttribute("Release"), Description("")> Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Release Then

                    Dim Cancel As Boolean = False

                    ' A plain Integer with no range or ordering rule.
                    PropertyChange(Me, "Release", Value, _Release, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _Release = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        '************************************************************************************
        '''<summary>
        ''' Get/Set value for LastUpdated member
        ''' </summary>
        ''' <value>DateTime</value>
        ''' <remarks>
        '''	Use this function to set/get LastUpdated member variable
        '''</remarks>
        <System.ComponentModel.Description("The last time the record was updated"), Xml.Serialization.XmlAttribute("LastUpdated")> _
        Public Property LastUpdated() As DateTime
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As DateTime)
                If Value <> _LastUpdated Then

                    Dim Cancel As Boolean = False

                    ' Only this setter changes LastUpdated. Edits to Title or any other property
                    ' leave it as it was, so callers must stamp it themselves.
                    PropertyChange(Me, "LastUpdated", Value, _LastUpdated, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

#End Region

#Region "DataSet Loading/Unloading"

        ''' <summary>
        ''' Builds a new one-table DataSet. With no argument it holds a single row from this
        ''' instance's fields. With an array it holds one row per element, read through each
        ''' element's properties, and this instance is not used. Any failure ends in Nothing, after
        ''' RaiseError or ExceptionManager.Publish. The ByRef array is read but never reassigned.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objFlash() As Flash = Nothing) As DataSet

            Dim objRow As DataRow, objRel As DataRow, objFlash0 As Flash
            Dim dsFlash As DataSet

            Try
                ' CreateDataset assigns a fresh DataSet through its ByRef parameter. If it reports
                ' False, the method skips to the final Return Nothing.
                If CreateDataset(dsFlash) Then

                    ' The mode depends on whether an array was passed, not on its length. An empty
                    ' array yields a DataSet whose Flash table has no rows.
                    If objFlash Is Nothing Then
                        ' NewRow gives a row with the table's schema, but the row belongs to the
                        ' table only after Rows.Add.
                        objRow = dsFlash.Tables("Flash").NewRow()
                        objRow("IDFlash") = _IDFlash
                        objRow("CreatedByUsersID") = _CreatedByUsersID
                        objRow("OwnerUserID") = _OwnerUserID
                        objRow("CreatedDate") = _CreatedDate
                        objRow("Title") = _Title
                        objRow("flashFile") = _flashFile
                        objRow("classID") = _classID
                        objRow("codebase") = _codebase
                        objRow("name") = _name
                        objRow("width") = _width
                        objRow("height") = _height
                        objRow("quality") = _quality
                        objRow("bgcolor") = _bgcolor
                        objRow("expireDate") = _expireDate
                        objRow("IsLoop") = _IsLoop
                        objRow("FlashTypeID") = _FlashTypeID
                        objRow("SuggestedFlag") = _SuggestedFlag
                        objRow("PortalID") = _PortalID
                        objRow("Release") = _Release
                        objRow("LastUpdated") = _LastUpdated
                        ' Rows.Add checks the IDFlash primary key set in CreateDataset. A single
                        ' row can never clash.
                        dsFlash.Tables("Flash").Rows.Add(objRow)
                    Else

                        '	Loop through the objects and add them to the dataset
                        For Each objFlash0 In objFlash
                            ' Each element is read through its public properties. A Nothing
                            ' element throws on first access, and the Catch handles it.
                            objRel = dsFlash.Tables("Flash").NewRow()
                            ' ID and IDFlash return the same field, so either name gives the key.
                            objRel("IDFlash") = objFlash0.ID
                            objRel("CreatedByUsersID") = objFlash0.CreatedByUsersID
                            objRel("OwnerUserID") = objFlash0.OwnerUserID
                            objRel("CreatedDate") = objFlash0.CreatedDate
                            objRel("Title") = objFlash0.Title
                            objRel("flashFile") = objFlash0.flashFile
                            objRel("classID") = objFlash0.classID
                            objRel("codebase") = objFlash0.codebase
                            objRel("name") = objFlash0.name
                            objRel("width") = objFlash0.width
                            objRel("height") = objFlash0.height
                            objRel("quality") = objFlash0.quality
                            objRel("bgcolor") = objFlash0.bgcolor
                            objRel("expireDate") = objFlash0.expireDate
                            objRel("IsLoop") = objFlash0.IsLoop
                            objRel("FlashTypeID") = objFlash0.FlashTypeID
                            objRel("SuggestedFlag") = objFlash0.SuggestedFlag
                            objRel("PortalID") = objFlash0.PortalID
                            objRel("Release") = objFlash0.Release
                            objRel("LastUpdated") = objFlash0.LastUpdated
                            ' Two elements with the same IDFlash, such as two unsaved objects both
                            ' at 0, break the primary key on the second Add. The whole call then
                            ' fails instead of returning a partial set.
                            dsFlash.Tables("Flash").Rows.Add(objRel)
                        Next
                    End If

                    Return dsFlash

                End If
            Catch excp As Exception
                '	Error Condition
                If ThrowErrors Then
                    ' When ThrowErrors is set, the exception goes to RaiseError. Otherwise it is
                    ' published. If control comes back, execution reaches Return Nothing below.
                    RaiseError(Me, excp)
                Else
                    '	NOP Error Condition
                    ExceptionManager.Publish(excp)
                End If
            End Try

            '	Error Condition
            Return Nothing

        End Function

        ''' <summary>
        ''' Reads table TableIndex of the given DataSet, looking up cells by column name. With no
        ''' array it copies only the first row into this instance. With an array it rebuilds that
        ''' array with one new Flash per row. Returns False for a Nothing DataSet, an empty table or
        ''' any caught failure.
        ''' </summary>
        Public Function FromDataSet(ByRef dsFlash As DataSet, Optional ByRef objFlash() As Flash = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean

            Dim objRel As DataView, objRow As DataRowView
            Dim intIDX As Integer
            Dim retVal As Boolean = True

            ' Returns before the Try, so a Nothing DataSet is neither raised nor published, and
            ' the caller's array is left untouched.
            If dsFlash Is Nothing Then Return False '	Nothing to do... here

            Try

                '	Create the data view
                objRel = New DataView(dsFlash.Tables(TableIndex))

                '	Make sure there is at least 1 row
                If objRel.Count > 0 Then

                    ' Position in the output array, advanced once per row in array mode.
                    intIDX = 0

                    '	Copy the data
                    If objFlash Is Nothing Then
                        '	Get the row
                        objRow = objRel(0)
                        ' Relies on Option Strict Off to convert each Object cell to the field's
                        ' type at runtime. A DBNull cell, for example in Title or quality, throws
                        ' and the Catch returns False after earlier fields were already
                        ' overwritten. With five rows, only row 0 is read here.
                        _IDFlash = objRow("IDFlash")
                        _CreatedByUsersID = objRow("CreatedByUsersID")
                        _OwnerUserID = objRow("OwnerUserID")
                        _CreatedDate = objRow("CreatedDate")
                        _Title = objRow("Title")
                        _flashFile = objRow("flashFile")
                        _classID = objRow("classID")
                        _codebase = objRow("codebase")
                        _name = objRow("name")
                        _width = objRow("width")
                        _height = objRow("height")
                        _quality = objRow("quality")
                        _bgcolor = objRow("bgcolor")
                        _expireDate = objRow("expireDate")
                        _IsLoop = objRow("IsLoop")
                        _FlashTypeID = objRow("FlashTypeID")
                        _SuggestedFlag = objRow("SuggestedFlag")
                        _PortalID = objRow("PortalID")
                        _Release = objRow("Release")
                        ' Fields are written directly, so _IsDirty is untouched and Validate is
                        ' not called in this mode. In array mode, by contrast, Fill validates each
                        ' new object.
                        _LastUpdated = objRow("LastUpdated")
                    Else

                        '	Build the array
                        ReDim objFlash(objRel.Count - 1)

                        '	Loop through the rows and copy them into the array
                        For Each objRow In objRel
                            '	Get the row
                            objFlash(intIDX) = New Flash
                            ' The array was resized to the row count, so three rows give indexes 0
                            ' to 2, which intIDX walks in the view's row order. Each object is
                            ' built with the parameterless constructor, then Fill assigns all
                            ' twenty values and validates once.
                            objFlash(intIDX).Fill(objRow("IDFlash"), objRow("CreatedByUsersID"), objRow("OwnerUserID"), objRow("CreatedDate"), objRow("Title"), objRow("flashFile"), objRow("classID"), objRow("codebase"), objRow("name"), objRow("width"), objRow("height"), objRow("quality"), objRow("bgcolor"), objRow("expireDate"), objRow("IsLoop"), objRow("FlashTypeID"), objRow("SuggestedFlag"), objRow("PortalID"), objRow("Release"), objRow("LastUpdated"))
                            intIDX += 1
                        Next
                    End If
                Else

                    ' An empty table also clears the caller's array reference, so an array passed
                    ' in to select array mode is gone after this path.
                    objFlash = Nothing
                    retVal = False

                End If

            Catch excp As Exception
                '	Error Condition
                If ThrowErrors Then
                    RaiseError(Me, excp)
                Else
                    '	NOP Error Condition
                    ExceptionManager.Publish(excp)
                End If
                ' Any failure, including a failed cast or a column name the table lacks, makes the
                ' result False. In array mode the array may be left partly filled, with Nothing in
                ' the unfilled slots.
                retVal = False
            End Try

            Return retVal

        End Function

        ''' <summary>
        ''' Replaces whatever DataSet the caller passed with a new one. It holds one empty "Flash"
        ''' table whose twenty columns carry the names and types that ToDataSet, FromDataSet and the
        ''' bag loaders read and write.
        ''' </summary>
        Public Function CreateDataset(ByRef dsFlash As DataSet) As Boolean

            Dim objTable As DataTable, objCol As DataColumn
            Dim retVal As Boolean = True

            Try

                '	Create the dataset
                dsFlash = New DataSet

                '	Add the Flash table.  Columns will be added separately.
                objTable = dsFlash.Tables.Add("Flash")

                '	Add the columns to the Flash table
                objCol = objTable.Columns.Add("IDFlash", Type.GetType("System.Int32"))
                ' The remaining columns are added without keeping a reference. Only the IDFlash
                ' column held in objCol is needed later for the primary key.
                objTable.Columns.Add("CreatedByUsersID", Type.GetType("System.Int32"))
                objTable.Columns.Add("OwnerUserID", Type.GetType("System.Int32"))
                objTable.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
                objTable.Columns.Add("Title", Type.GetType("System.String"))
                objTable.Columns.Add("flashFile", Type.GetType("System.String"))
                objTable.Columns.Add("classID", Type.GetType("System.String"))
                objTable.Columns.Add("codebase", Type.GetType("System.String"))
                objTable.Columns.Add("name", Type.GetType("System.String"))
                ' Width and height stay String columns, matching the fields. Changing either to a
                ' number would also require changing the fields, Fill and both constructors.
                objTable.Columns.Add("width", Type.GetType("System.String"))
                objTable.Columns.Add("height", Type.GetType("System.String"))
                objTable.Columns.Add("quality", Type.GetType("System.Int32"))
                objTable.Columns.Add("bgcolor", Type.GetType("System.String"))
                objTable.Columns.Add("expireDate", Type.GetType("System.DateTime"))
                objTable.Columns.Add("IsLoop", Type.GetType("System.Boolean"))
                objTable.Columns.Add("FlashTypeID", Type.GetType("System.Int32"))
                objTable.Columns.Add("SuggestedFlag", Type.GetType("System.Int32"))
                objTable.Columns.Add("PortalID", Type.GetType("System.Int32"))
                objTable.Columns.Add("Release", Type.GetType("System.Int32"))
                ' LastUpdated is the last of the twenty columns. After it, IDFlash becomes the
                ' single primary key, which also makes that column reject duplicates and DBNull.
                objTable.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))

                '	Add the primary key
                objTable.PrimaryKey = New DataColumn() {objCol}

            Catch excp As Exception
                '	Error Condition
                If ThrowErrors Then
                    RaiseError(Me, excp)
                Else
                    '	NOP Error Condition
                    ExceptionManager.Publish(excp)
                End If
                ' A failure returns False, and ToDataSet then returns Nothing.
                retVal = False
            End Try

            Return retVal

        End Function

#End Region

#Region "PropertyBag Loading/Unloading"

        ''' <summary>
        ''' The function's own return variable is passed to CreatePropertyBag, which assigns the new
        ''' bag to it, so a successful run falls off the end returning that bag. Values come from
        ''' this instance's fields when objFlash is Nothing, otherwise from objFlash's properties.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objFlash As Flash = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Try
                '	Call the main function
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                ' DefaultProperty and DisplayProperty only shape the bag. The values come from
                ' this instance or from objFlash, never from both.
                If objFlash Is Nothing Then
                    '	Copy the values to the property bag.  Avoid copyto method
                    '	as there is too much overhead for what we're trying to accomplish
                    ToPropertyBag.Properties("IDFlash").InitializeValues(_IDFlash)
                    ' Each key passed to Properties must match a spec name added in
                    ' CreatePropertyBag. InitializeValues is called once per property.
                    ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                    ToPropertyBag.Properties("OwnerUserID").InitializeValues(_OwnerUserID)
                    ToPropertyBag.Properties("CreatedDate").InitializeValues(_CreatedDate)
                    ToPropertyBag.Properties("Title").InitializeValues(_Title)
                    ToPropertyBag.Properties("flashFile").InitializeValues(_flashFile)
                    ToPropertyBag.Properties("classID").InitializeValues(_classID)
                    ToPropertyBag.Properties("codebase").InitializeValues(_codebase)
                    ToPropertyBag.Properties("name").InitializeValues(_name)
                    ToPropertyBag.Properties("width").InitializeValues(_width)
                    ToPropertyBag.Properties("height").InitializeValues(_height)
                    ToPropertyBag.Properties("quality").InitializeValues(_quality)
                    ToPropertyBag.Properties("bgcolor").InitializeValues(_bgcolor)
                    ToPropertyBag.Properties("expireDate").InitializeValues(_expireDate)
                    ToPropertyBag.Properties("IsLoop").InitializeValues(_IsLoop)
                    ToPropertyBag.Properties("FlashTypeID").InitializeValues(_FlashTypeID)
                    ToPropertyBag.Properties("SuggestedFlag").InitializeValues(_SuggestedFlag)
                    ToPropertyBag.Properties("PortalID").InitializeValues(_PortalID)
                    ToPropertyBag.Properties("Release").InitializeValues(_Release)
                    ' The last of the twenty values. Keeping the same order as CreatePropertyBag
                    ' makes a missing or renamed key easy to spot.
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                Else
                    '	Copy the values to the property bag.  Avoid copyto method
                    '	as there is too much overhead for what we're trying to accomplish
                    ToPropertyBag.Properties("IDFlash").InitializeValues(objFlash.IDFlash)
                    ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(objFlash.CreatedByUsersID)
                    ToPropertyBag.Properties("OwnerUserID").InitializeValues(objFlash.OwnerUserID)
                    ToPropertyBag.Properties("CreatedDate").InitializeValues(objFlash.CreatedDate)
                    ToPropertyBag.Properties("Title").InitializeValues(objFlash.Title)
                    ToPropertyBag.Properties("flashFile").InitializeValues(objFlash.flashFile)
                    ToPropertyBag.Properties("classID").InitializeValues(objFlash.classID)
                    ToPropertyBag.Properties("codebase").InitializeValues(objFlash.codebase)
                    ToPropertyBag.Properties("name").InitializeValues(objFlash.name)
                    ToPropertyBag.Properties("width").InitializeValues(objFlash.width)
                    ToPropertyBag.Properties("height").InitializeValues(objFlash.height)
                    ToPropertyBag.Properties("quality").InitializeValues(objFlash.quality)
                    ToPropertyBag.Properties("bgcolor").InitializeValues(objFlash.bgcolor)
                    ToPropertyBag.Properties("expireDate").InitializeValues(objFlash.expireDate)
                    ToPropertyBag.Properties("IsLoop").InitializeValues(objFlash.IsLoop)
                    ToPropertyBag.Properties("FlashTypeID").InitializeValues(objFlash.FlashTypeID)
                    ToPropertyBag.Properties("SuggestedFlag").InitializeValues(objFlash.SuggestedFlag)
                    ToPropertyBag.Properties("PortalID").InitializeValues(objFlash.PortalID)
                    ToPropertyBag.Properties("Release").InitializeValues(objFlash.Release)
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(objFlash.LastUpdated)
                End If


            Catch excp As Exception
                '	Error Condition
                If ThrowErrors Then
                    RaiseError(Me, excp)
                Else
                    '	NOP Error Condition
                    ExceptionManager.Publish(excp)
                End If
                ' On failure Nothing is returned, even though the return variable may already hold
                ' a partly filled bag.
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Builds an editable bag from one row of the chosen table, fetching each cell by column
        ''' name. A Nothing DataSet gives a bag with default settings and no values. A RowIndex at
        ''' or past the row count gives a bag of specs with no values: RowIndex 2 on a two-row table
        ''' takes that path.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsFlash As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

            Dim objRel As DataView, objRow As DataRowView
            Dim retBag As beldaVan.Core.Support.PropertyBag

            ' This early return ignores DefaultProperty and DisplayProperty, so the bag's default
            ' property is "IDFlash" and its display property is Nothing.
            If dsFlash Is Nothing Then Return CreatePropertyBag(retBag)

            Try

                '	Call the main function
                If CreatePropertyBag(retBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                '	Create the data view
                objRel = New DataView(dsFlash.Tables(TableIndex))

                '	Make sure the row exists
                If objRel.Count > RowIndex Then
                    '	Get the row
                    objRow = objRel(RowIndex)

                    '	Copy the values to the property bag.  Avoid copyto method
                    '	as there is too much overhead for what we're trying to accomplish
                    retBag.Properties("IDFlash").InitializeValues(objRow("IDFlash"))
                    ' Cells are passed as Object with no conversion here, so a DBNull cell reaches
                    ' InitializeValues as DBNull.
                    retBag.Properties("CreatedByUsersID").InitializeValues(objRow("CreatedByUsersID"))
                    retBag.Properties("OwnerUserID").InitializeValues(objRow("OwnerUserID"))
                    retBag.Properties("CreatedDate").InitializeValues(objRow("CreatedDate"))
                    retBag.Properties("Title").InitializeValues(objRow("Title"))
                    retBag.Properties("flashFile").InitializeValues(objRow("flashFile"))
                    retBag.Properties("classID").InitializeValues(objRow("classID"))
                    retBag.Properties("codebase").InitializeValues(objRow("codebase"))
                    retBag.Properties("name").InitializeValues(objRow("name"))
                    retBag.Properties("width").InitializeValues(objRow("width"))
                    retBag.Properties("height").InitializeValues(objRow("height"))
                    retBag.Properties("quality").InitializeValues(objRow("quality"))
                    retBag.Properties("bgcolor").InitializeValues(objRow("bgcolor"))
                    ' Each column name must exist in the table, or the lookup throws and the
                    ' method returns Nothing.
                    retBag.Properties("expireDate").InitializeValues(objRow("expireDate"))
                    retBag.Properties("IsLoop").InitializeValues(objRow("IsLoop"))
                    retBag.Properties("FlashTypeID").InitializeValues(objRow("FlashTypeID"))
                    retBag.Properties("SuggestedFlag").InitializeValues(objRow("SuggestedFlag"))
                    retBag.Properties("PortalID").InitializeValues(objRow("PortalID"))
                    retBag.Properties("Release").InitializeValues(objRow("Release"))
                    retBag.Properties("LastUpdated").InitializeValues(objRow("LastUpdated"))

                End If


            Catch excp As Exception
                '	Error Condition
                If ThrowErrors Then
                    RaiseError(Me, excp)
                Else
                    '	NOP Error Condition
                    ExceptionManager.Publish(excp)
                End If
                ' Returns Nothing on failure, for example when TableIndex names no table or
                ' RowIndex is negative. A negative RowIndex passes the count check above but fails
                ' on the row lookup.
                Return Nothing
            End Try

            Return retBag

        End Function

        ''' <summary>
        ''' Uses the same row lookup as the DataSet overload of ToPropertyBag, but the bag comes
        ''' from CreatePreviewBag with IsReadOnly True, giving the preview specs and a read-only
        ''' bag.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsFlash As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

            Dim objRel As DataView, objRow As DataRowView
            Dim retBag As beldaVan.Core.Support.PropertyBag

            ' A Nothing DataSet still goes through CreatePropertyBag, so this path returns an
            ' ordinary editable bag rather than a preview bag.
            If dsFlash Is Nothing Then Return CreatePropertyBag(retBag)

            Try

                '	Call the main function
                If CreatePreviewBag(retBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                '	Create the data view
                objRel = New DataView(dsFlash.Tables(TableIndex))

                '	Make sure the row exists
                If objRel.Count > RowIndex Then
                    '	Get the row
                    objRow = objRel(RowIndex)

                    '	Copy the values to the property bag.  Avoid copyto method
                    '	as there is too much overhead for what we're trying to accomplish
                    retBag.Properties("IDFlash").InitializeValues(objRow("IDFlash"))
                    retBag.Properties("CreatedByUsersID").InitializeValues(objRow("CreatedByUsersID"))
                    retBag.Properties("OwnerUserID").InitializeValues(objRow("OwnerUserID"))
                    retBag.Properties("CreatedDate").InitializeValues(objRow("CreatedDate"))
                    retBag.Properties("Title").InitializeValues(objRow("Title"))
                    retBag.Properties("flashFile").InitializeValues(objRow("flashFile"))
                    retBag.Properties("classID").InitializeValues(objRow("classID"))
                    retBag.Properties("codebase").InitializeValues(objRow("codebase"))
                    retBag.Properties("name").InitializeValues(objRow("name"))
                    retBag.Properties("width").InitializeValues(objRow("width"))
                    retBag.Properties("height").InitializeValues(objRow("height"))
                    retBag.Properties("quality").InitializeValues(objRow("quality"))
                    retBag.Properties("bgcolor").InitializeValues(objRow("bgcolor"))
                    retBag.Properties("expireDate").InitializeValues(objRow("expireDate"))
                    retBag.Properties("IsLoop").InitializeValues(objRow("IsLoop"))
                    retBag.Properties("FlashTypeID").InitializeValues(objRow("FlashTypeID"))
                    retBag.Properties("SuggestedFlag").InitializeValues(objRow("SuggestedFlag"))
                    retBag.Properties("PortalID").InitializeValues(objRow("PortalID"))
                    retBag.Properties("Release").InitializeValues(objRow("Release"))
                    retBag.Properties("LastUpdated").InitializeValues(objRow("LastUpdated"))

                End If


            Catch excp As Exception
                '	Error Condition
                If ThrowErrors Then
                    RaiseError(Me, excp)
                Else
                    '	NOP Error Condition
                    ExceptionManager.Publish(excp)
                End If
                Return Nothing
            End Try

            Return retBag

        End Function

        ''' <summary>
        ''' Builds one read-only preview bag per row. Returns a Hashtable keyed by those bags, whose
        ''' values are display text: the value aHash holds for the row's IDFlash when present,
        ''' otherwise the row's Title.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsFlash As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable

            Dim objRel As DataView, objRow As DataRowView
            Dim retBag As beldaVan.Core.Support.PropertyBag, retHash As New Hashtable

            ' A Nothing DataSet gives an empty Hashtable, not Nothing.
            If dsFlash Is Nothing Then Return retHash

            Try

                '	Create the data view
                objRel = New DataView(dsFlash.Tables(TableIndex))

                '	Build a bag for each row
                For Each objRow In objRel
                    '	Call the main function
                    If CreatePreviewBag(retBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing


                    '	Copy the values to the property bag.  Avoid copyto method
                    '	as there is too much overhead for what we're trying to accomplish
                    retBag.Properties("IDFlash").InitializeValues(objRow("IDFlash"))
                    ' A fresh bag is created for each row before copying, so every Hashtable key
                    ' is a separate bag. If creating one fails, the method returns Nothing and
                    ' drops the bags already built.
                    retBag.Properties("CreatedByUsersID").InitializeValues(objRow("CreatedByUsersID"))
                    retBag.Properties("OwnerUserID").InitializeValues(objRow("OwnerUserID"))
                    retBag.Properties("CreatedDate").InitializeValues(objRow("CreatedDate"))
                    retBag.Properties("Title").InitializeValues(objRow("Title"))
                    retBag.Properties("flashFile").InitializeValues(objRow("flashFile"))
                    retBag.Properties("classID").InitializeValues(objRow("classID"))
                    retBag.Properties("codebase").InitializeValues(objRow("codebase"))
                    retBag.Properties("name").InitializeValues(objRow("name"))
                    retBag.Properties("width").InitializeValues(objRow("width"))
                    retBag.Properties("height").InitializeValues(objRow("height"))
                    retBag.Properties("quality").InitializeValues(objRow("quality"))
                    retBag.Properties("bgcolor").InitializeValues(objRow("bgcolor"))
                    retBag.Properties("expireDate").InitializeValues(objRow("expireDate"))
                    retBag.Properties("IsLoop").InitializeValues(objRow("IsLoop"))
                    retBag.Properties("FlashTypeID").InitializeValues(objRow("FlashTypeID"))
                    retBag.Properties("SuggestedFlag").InitializeValues(objRow("SuggestedFlag"))
                    retBag.Properties("PortalID").InitializeValues(objRow("PortalID"))
                    retBag.Properties("Release").InitializeValues(objRow("Release"))
                    retBag.Properties("LastUpdated").InitializeValues(objRow("LastUpdated"))

                    '	Add display property
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(objRow("IDFlash")) Then
                        ' aHash works as an optional display override keyed by id. If it holds an
                        ' entry for 7, row 7 shows that entry's value and every other row falls
                        ' back to its Title.
                        retHash.Add(retBag, aHash.Items(objRow("IDFlash")).value)
                    Else
                        ' Title is taken as a raw cell, so a DBNull title becomes the stored value
                        ' for that bag.
                        retHash.Add(retBag, objRow("Title"))
                    End If
                Next

            Catch excp As Exception
                '	Error Condition
                If ThrowErrors Then
                    RaiseError(Me, excp)
                Else
                    '	NOP Error Condition
                    ExceptionManager.Publish(excp)
                End If
                ' A caught exception yields an empty Hashtable, while a failed bag creation inside
                ' the loop yields Nothing. Callers need to handle both.
                Return New Hashtable
            End Try

            Return retHash

        End Function

        ''' <summary>
        ''' Copies bag values back into a record. They go into this instance's fields when no target
        ''' is given, or into objFlash through its setters. With CreateIfNothing True and no target,
        ''' a new Flash is created, filled through its setters and returned through the ByRef
        ''' parameter.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbFlash As beldaVan.Core.Support.PropertyBag, Optional ByRef objFlash As Flash = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean

            Dim retVal As Boolean = True

            ' A Nothing bag returns False before the Try, with nothing raised or published.
            If pbFlash Is Nothing Then Return False '	Nothing to do... here

            Try

                '	Create a new instance
                If CreateIfNothing And objFlash Is Nothing Then objFlash = New Flash

                ' When objFlash is still Nothing here, this instance's fields are written
                ' directly, skipping PropertyChange, dirty marking and Validate.
                If objFlash Is Nothing Then
                    '	Copy the values from the property bag.  Avoid copyto method
                    '	as there is too much overhead for what we're trying to accomplish
                    _IDFlash = pbFlash.Properties("IDFlash").Value
                    ' Four values are read through RawValue.ToInt32: CreatedByUsersID,
                    ' OwnerUserID, FlashTypeID and PortalID. The rest take Value and rely on
                    ' Option Strict Off to convert it to the field's type at runtime.
                    _CreatedByUsersID = pbFlash.Properties("CreatedByUsersID").RawValue.ToInt32
                    _OwnerUserID = pbFlash.Properties("OwnerUserID").RawValue.ToInt32
                    _CreatedDate = pbFlash.Properties("CreatedDate").Value
                    _Title = pbFlash.Properties("Title").Value
                    _flashFile = pbFlash.Properties("flashFile").Value
                    _classID = pbFlash.Properties("classID").Value
                    _codebase = pbFlash.Properties("codebase").Value
                    _name = pbFlash.Properties("name").Value
                    _width = pbFlash.Properties("width").Value
                    _height = pbFlash.Properties("height").Value
                    _quality = pbFlash.Properties("quality").Value
                    _bgcolor = pbFlash.Properties("bgcolor").Value
                    _expireDate = pbFlash.Properties("expireDate").Value
                    ' A Value that cannot be converted to Boolean throws. The call then returns
                    ' False, with the earlier fields already overwritten.
                    _IsLoop = pbFlash.Properties("IsLoop").Value
                    _FlashTypeID = pbFlash.Properties("FlashTypeID").RawValue.ToInt32
                    _SuggestedFlag = pbFlash.Properties("SuggestedFlag").Value
                    _PortalID = pbFlash.Properties("PortalID").RawValue.ToInt32
                    _Release = pbFlash.Properties("Release").Value
                    _LastUpdated = pbFlash.Properties("LastUpdated").Value
                Else
                    ' Every value goes through the target's setters. Each differing value raises
                    ' PropertyChange on that object, can be cancelled on its own, marks the object
                    ' dirty and calls Validate. Values equal to the current ones are skipped.
                    ' IDFlash is applied first.
                    objFlash.IDFlash = pbFlash.Properties("IDFlash").Value
                    objFlash.CreatedByUsersID = pbFlash.Properties("CreatedByUsersID").RawValue.ToInt32
                    objFlash.OwnerUserID = pbFlash.Properties("OwnerUserID").RawValue.ToInt32
                    objFlash.CreatedDate = pbFlash.Properties("CreatedDate").Value
                    objFlash.Title = pbFlash.Properties("Title").Value
                    objFlash.flashFile = pbFlash.Properties("flashFile").Value
                    objFlash.classID = pbFlash.Properties("classID").Value
                    objFlash.codebase = pbFlash.Properties("codebase").Value
                    objFlash.name = pbFlash.Properties("name").Value
                    objFlash.width = pbFlash.Properties("width").Value
                    objFlash.height = pbFlash.Properties("height").Value
                    objFlash.quality = pbFlash.Properties("quality").Value
                    objFlash.bgcolor = pbFlash.Properties("bgcolor").Value
                    objFlash.expireDate = pbFlash.Properties("expireDate").Value
                    objFlash.IsLoop = pbFlash.Properties("IsLoop").Value
                    objFlash.FlashTypeID = pbFlash.Properties("FlashTypeID").RawValue.ToInt32
                    objFlash.SuggestedFlag = pbFlash.Properties("SuggestedFlag").Value
                    objFlash.PortalID = pbFlash.Properties("PortalID").RawValue.ToInt32
                    objFlash.Release = pbFlash.Properties("Release").Value
                    ' LastUpdated is copied from the bag like any other value. It is not stamped
                    ' with the current time.
                    objFlash.LastUpdated = pbFlash.Properties("LastUpdated").Value
                End If


            Catch excp As Exception
                '	Error Condition
                If ThrowErrors Then
                    RaiseError(Me, excp)
                Else
                    '	NOP Error Condition
                    ExceptionManager.Publish(excp)
                End If
                ' Values copied before the failure stay in place. Nothing is rolled back.
                Return False
            End Try

            Return retVal

        End Function

        ''' <summary>
        ''' Creates a new bag with one spec per column, in the same order as the DataSet columns.
        ''' Each spec's title, category and description come from the Properties entry of the same
        ''' name registered in LoadProperties. No values are filled in here.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

            Dim pbSpec As beldaVan.Core.Support.PropertySpec

            Try
                '	Create the basic property bag
                pbBag = New beldaVan.Core.Support.PropertyBag

                '	Add the primary key column
                pbSpec = New beldaVan.Core.Support.PropertySpec("IDFlash", Properties("IDFlash").Title, GetType(Integer), Properties("IDFlash").Category, Properties("IDFlash").Description)
                ' The key is always read-only in the editable bag, so editing a bag cannot change
                ' IDFlash. Only code can change it, through ID or IDFlash.
                pbSpec.IsReadOnly = True                    '	READ ONLY

                '	Add that plus a few other important items
                pbBag.DisplayProperty = DisplayProperty
                ' Without an explicit default, the key becomes the default property.
                ' DisplayProperty is copied as given, including Nothing.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDFlash"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                ' The key spec is added after the bag settings are made, but it is still the first
                ' spec in the bag.
                pbBag.Properties.Add(pbSpec)

                '	CreatedByUsersID  
                pbSpec = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                ' The two user-id fields use PropertyUserSpec rather than the plain PropertySpec
                ' used for the other integers.
                pbBag.Properties.Add(pbSpec)

                '	OwnerUserID  
                pbSpec = New beldaVan.Core.Support.PropertyUserSpec("OwnerUserID", Properties("OwnerUserID").Title, GetType(Integer), Properties("OwnerUserID").Category, Properties("OwnerUserID").Description)
                pbBag.Properties.Add(pbSpec)

                '	CreatedDate - 
                pbSpec = New beldaVan.Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(pbSpec)

                '	Title - 
                pbSpec = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, "", 150)
                ' The editable string fields use PropertyTextSpec with an extra "" argument and a
                ' number that differs from field to field.
                pbBag.Properties.Add(pbSpec)

                '	flashFile - 
                pbSpec = New beldaVan.Core.Support.PropertyTextSpec("flashFile", Properties("flashFile").Title, GetType(String), Properties("flashFile").Category, Properties("flashFile").Description, "", 350)
                pbBag.Properties.Add(pbSpec)

                '	classID - 
                pbSpec = New beldaVan.Core.Support.PropertyTextSpec("classID", Properties("classID").Title, GetType(String), Properties("classID").Category, Properties("classID").Description, "", 75)
                pbBag.Properties.Add(pbSpec)

                '	codebase - 
                pbSpec = New beldaVan.Core.Support.PropertyTextSpec("codebase", Properties("codebase").Title, GetType(String), Properties("codebase").Category, Properties("codebase").Description, "", 500)
                pbBag.Properties.Add(pbSpec)

                '	name - 
                pbSpec = New beldaVan.Core.Support.PropertyTextSpec("name", Properties("name").Title, GetType(String), Properties("name").Category, Properties("name").Description, "", 50)
                pbBag.Properties.Add(pbSpec)

                '	width - 
                pbSpec = New beldaVan.Core.Support.PropertyTextSpec("width", Properties("width").Title, GetType(String), Properties("width").Category, Properties("width").Description, "", 20)
                pbBag.Properties.Add(pbSpec)

                '	height - 
                pbSpec = New beldaVan.Core.Support.PropertyTextSpec("height", Properties("height").Title, GetType(String), Properties("height").Category, Properties("height").Description, "", 20)
                pbBag.Properties.Add(pbSpec)

                '	quality - 
                pbSpec = New beldaVan.Core.Support.PropertySpec("quality", Properties("quality").Title, GetType(Integer), Properties("quality").Category, Properties("quality").Description)
                ' Quality, the dates, IsLoop and the remaining integers use the plain
                ' PropertySpec, given only their type.
                pbBag.Properties.Add(pbSpec)

                '	bgcolor - 
                pbSpec = New beldaVan.Core.Support.PropertyTextSpec("bgcolor", Properties("bgcolor").Title, GetType(String), Properties("bgcolor").Category, Properties("bgcolor").Description, "", 7)
                pbBag.Properties.Add(pbSpec)

                '	expireDate  
                pbSpec = New beldaVan.Core.Support.PropertySpec("expireDate", Properties("expireDate").Title, GetType(DateTime), Properties("expireDate").Category, Properties("expireDate").Description)
                pbBag.Properties.Add(pbSpec)

                '	IsLoop  
                pbSpec = New beldaVan.Core.Support.PropertySpec("IsLoop", Properties("IsLoop").Title, GetType(Boolean), Properties("IsLoop").Category, Properties("IsLoop").Description)
                pbBag.Properties.Add(pbSpec)

                '	FlashTypeID  
                pbSpec = New beldaVan.Core.Support.PropertySpec("FlashTypeID", Properties("FlashTypeID").Title, GetType(Integer), Properties("FlashTypeID").Category, Properties("FlashTypeID").Description)
                pbBag.Properties.Add(pbSpec)

                '	SuggestedFlag  
                pbSpec = New beldaVan.Core.Support.PropertySpec("SuggestedFlag", Properties("SuggestedFlag").Title, GetType(Integer), Properties("SuggestedFlag").Category, Properties("SuggestedFlag").Description)
                pbBag.Properties.Add(pbSpec)

                '	PortalID  
                pbSpec = New beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(pbSpec)

                '	Release  
                pbSpec = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(pbSpec)

                '	LastUpdated  
                pbSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(pbSpec)


            Catch excp As Exception
                '	Error Condition
                If ThrowErrors Then
                    RaiseError(Me, excp)
                Else
                    '	NOP Error Condition
                    ExceptionManager.Publish(excp)
                End If
                ' Failure returns Nothing, which makes the ToPropertyBag overloads return Nothing
                ' too.
                Return Nothing
            End Try

            ' The same bag was also assigned to pbBag, so callers can use either the return value
            ' or the ByRef argument.
            Return pbBag

        End Function

        ''' <summary>
        ''' Builds the preview counterpart of CreatePropertyBag, with the same twenty names and
        ''' order and the same key and default-property rules. The read-only flag is applied to the
        ''' whole bag once every spec is in place.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

            Dim pbSpec As beldaVan.Core.Support.PropertySpec

            Try
                '	Create the basic property bag
                pbBag = New beldaVan.Core.Support.PropertyBag

                '	Add the primary key column
                pbSpec = New beldaVan.Core.Support.PropertySpec("IDFlash", Properties("IDFlash").Title, GetType(Integer), Properties("IDFlash").Category, Properties("IDFlash").Description)
                ' The key spec is read-only here as well, whatever IsReadOnly is passed.
                pbSpec.IsReadOnly = True                    '	READ ONLY

                '	Add that plus a few other important items
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDFlash"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(pbSpec)

                '	CreatedByUsersID  
                pbSpec = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(pbSpec)

                '	OwnerUserID  
                pbSpec = New beldaVan.Core.Support.PropertyUserSpec("OwnerUserID", Properties("OwnerUserID").Title, GetType(Integer), Properties("OwnerUserID").Category, Properties("OwnerUserID").Description)
                pbBag.Properties.Add(pbSpec)

                '	CreatedDate - 
                pbSpec = New beldaVan.Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(pbSpec)

                '	Title - 
                pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
                ' Title and the other string fields take PropertyRoleSpec with True here, in place
                ' of the text specs used by CreatePropertyBag.
                pbBag.Properties.Add(pbSpec)

                '	flashFile - 
                pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("flashFile", Properties("flashFile").Title, GetType(String), Properties("flashFile").Category, Properties("flashFile").Description, True)
                pbBag.Properties.Add(pbSpec)

                '	classID - 
                pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("classID", Properties("classID").Title, GetType(String), Properties("classID").Category, Properties("classID").Description, True)
                pbBag.Properties.Add(pbSpec)

                '	codebase - 
                pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("codebase", Properties("codebase").Title, GetType(String), Properties("codebase").Category, Properties("codebase").Description, True)
                pbBag.Properties.Add(pbSpec)

                '	name - 
                pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("name", Properties("name").Title, GetType(String), Properties("name").Category, Properties("name").Description, True)
                pbBag.Properties.Add(pbSpec)

                '	width - 
                pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("width", Properties("width").Title, GetType(String), Properties("width").Category, Properties("width").Description, True)
                pbBag.Properties.Add(pbSpec)

                '	height - 
                pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("height", Properties("height").Title, GetType(String), Properties("height").Category, Properties("height").Description, True)
                pbBag.Properties.Add(pbSpec)

                '	quality - 
                pbSpec = New beldaVan.Core.Support.PropertySpec("quality", Properties("quality").Title, GetType(Integer), Properties("quality").Category, Properties("quality").Description)
                ' Quality keeps the plain PropertySpec in both builders.
                pbBag.Properties.Add(pbSpec)

                '	bgcolor - 
                pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("bgcolor", Properties("bgcolor").Title, GetType(String), Properties("bgcolor").Category, Properties("bgcolor").Description, True)
                pbBag.Properties.Add(pbSpec)

                '	expireDate  
                pbSpec = New beldaVan.Core.Support.PropertySpec("expireDate", Properties("expireDate").Title, GetType(DateTime), Properties("expireDate").Category, Properties("expireDate").Description)
                pbBag.Properties.Add(pbSpec)

                '	IsLoop  
                pbSpec = New beldaVan.Core.Support.PropertySpec("IsLoop", Properties("IsLoop").Title, GetType(Boolean), Properties("IsLoop").Category, Properties("IsLoop").Description)
                pbBag.Properties.Add(pbSpec)

                '	FlashTypeID  
                pbSpec = New beldaVan.Core.Support.PropertySpec("FlashTypeID", Properties("FlashTypeID").Title, GetType(Integer), Properties("FlashTypeID").Category, Properties("FlashTypeID").Description)
                pbBag.Properties.Add(pbSpec)

                '	SuggestedFlag  
                pbSpec = New beldaVan.Core.Support.PropertySpec("SuggestedFlag", Properties("SuggestedFlag").Title, GetType(Integer), Properties("SuggestedFlag").Category, Properties("SuggestedFlag").Description)
                pbBag.Properties.Add(pbSpec)

                '	PortalID  
                pbSpec = New beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(pbSpec)

                '	Release  
                pbSpec = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(pbSpec)

                '	LastUpdated  
                pbSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(pbSpec)

                ' Set after all specs are added, so the flag covers the whole bag. With IsReadOnly
                ' False, only the key spec stays read-only.
                pbBag.IsReadOnly = IsReadOnly

            Catch excp As Exception
                '	Error Condition
                If ThrowErrors Then
                    RaiseError(Me, excp)
                Else
                    '	NOP Error Condition
                    ExceptionManager.Publish(excp)
                End If
                Return Nothing
            End Try

            Return pbBag

        End Function

#End Region

#Region "Properties Load"

        ''' <summary>
        ''' Registers one PropertyDefinition per column under the same name. CreatePropertyBag and
        ''' CreatePreviewBag look these up for title, category and description, so any new column
        ''' needs an entry here as well.
        ''' </summary>
        Protected Overrides Sub LoadProperties()

            Properties.Add("IDFlash", New beldaVan.Core.Support.PropertyDefinition("IDFlash"))
            Properties.Add("CreatedByUsersID", New beldaVan.Core.Support.PropertyDefinition("CreatedByUsersID"))
            Properties.Add("OwnerUserID", New beldaVan.Core.Support.PropertyDefinition("OwnerUserID"))
            Properties.Add("CreatedDate", New beldaVan.Core.Support.PropertyDefinition("CreatedDate"))
            Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title"))
            Properties.Add("flashFile", New beldaVan.Core.Support.PropertyDefinition("flashFile"))
            Properties.Add("classID", New beldaVan.Core.Support.PropertyDefinition("classID"))
            Properties.Add("codebase", New beldaVan.Core.Support.PropertyDefinition("codebase"))
            Properties.Add("name", New beldaVan.Core.Support.PropertyDefinition("name"))
            Properties.Add("width", New beldaVan.Core.Support.PropertyDefinition("width"))
            Properties.Add("height", New beldaVan.Core.Support.PropertyDefinition("height"))
            Properties.Add("quality", New beldaVan.Core.Support.PropertyDefinition("quality"))
            Properties.Add("bgcolor", New beldaVan.Core.Support.PropertyDefinition("bgcolor"))
            Properties.Add("expireDate", New beldaVan.Core.Support.PropertyDefinition("expireDate"))
            Properties.Add("IsLoop", New beldaVan.Core.Support.PropertyDefinition("IsLoop"))
            Properties.Add("FlashTypeID", New beldaVan.Core.Support.PropertyDefinition("FlashTypeID"))
            Properties.Add("SuggestedFlag", New beldaVan.Core.Support.PropertyDefinition("SuggestedFlag"))
            Properties.Add("PortalID", New beldaVan.Core.Support.PropertyDefinition("PortalID"))
            Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))
            Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))

        End Sub

#End Region

#Region "Conversion Functions"

        ''' <summary>
        ''' Reports Object, so general conversion code treats a Flash as an object, not a primitive,
        ''' and goes through the To... members below.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        ''' <summary>
        ''' True only for a positive key: 42 gives True, while 0 and negative ids give False.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            If _IDFlash > 0 Then Return True Else Return False
        End Function

        ''' <summary>
        ''' Convert.ToByte throws OverflowException outside 0 to 255, for example for an id of 300.
        ''' </summary>
        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            Return Convert.ToByte(_IDFlash)
        End Function

        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            ' Maps the id to the character with that code, so 65 gives "A". Negative ids throw.
            Return Convert.ToChar(_IDFlash)
        End Function

        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime
            ' The one conversion not based on the key: it returns the LastUpdated time.
            Return _LastUpdated
        End Function

        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            ' Decimal can hold every Integer id, so this conversion never overflows.
            Return Convert.ToDecimal(_IDFlash)
        End Function

        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return Convert.ToDouble(_IDFlash)
        End Function

        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            ' Throws OverflowException for ids above 32767 or below -32768.
            Return Convert.ToInt16(_IDFlash)
        End Function

        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            ' Returns the key as is. The provider is ignored here and in every other member.
            Return _IDFlash
        End Function

        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(_IDFlash)
        End Function

        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            ' Throws OverflowException for ids above 127 or below -128.
            Return Convert.ToSByte(_IDFlash)
        End Function

        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            ' Above 16777216, Single holds an id only approximately: 16777217 becomes 16777216.
            Return Convert.ToSingle(_IDFlash)
        End Function

        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            ' Gives the same text as the parameterless ToString. The provider is not passed on.
            Return Convert.ToString(_IDFlash)
        End Function

        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            ' Converts the key, not the object, to the requested type: GetType(String) gives "42"
            ' for id 42, while GetType(DateTime) throws InvalidCastException.
            Return Convert.ChangeType(_IDFlash, conversionType)
        End Function

        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            ' Unsigned conversions throw OverflowException for negative ids. This one also throws
            ' for ids above 65535.
            Return Convert.ToUInt16(_IDFlash)
        End Function

        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            ' Throws OverflowException for negative ids. Every non-negative Integer fits.
            Return Convert.ToUInt32(_IDFlash)
        End Function

        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            ' Throws OverflowException for negative ids. Every non-negative Integer fits.
            Return Convert.ToUInt64(_IDFlash)
        End Function

#End Region


    End Class

End Namespace
