' Holds one failure record of 26 fields and moves it between live objects, DataSet rows,
' PropertyBag instances and IConvertible results based on the id. Public setters skip unchanged
' values, let PropertyChange veto a change, then mark the object dirty and rerun Validate. The
' constructors, Fill and the From methods write the backing fields directly. CreateDataset defines
' the table that ToDataSet fills and FromDataSet reads, and CreatePropertyBag and CreatePreviewBag
' define the bag layouts the To methods populate by name. Those names also key the definitions
' LoadProperties registers, so a field must be added everywhere at once.
Imports System
Imports System.Collections
Imports System.Data
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Xml.Serialization

Namespace Transport

<Serializable(), XmlRootAttribute("Failures")> Partial Public Class Failures
	Inherits Base
	Implements IConvertible

    ''' <summary>
    ''' Sets the valid flag unconditionally, so no combination of field values makes an object
    ''' invalid. The constructors, Fill and every setter still call it after changing state, so any
    ''' rule added here would run on construction, on each Fill and on each accepted property
    ''' change, but not on the direct field writes in FromDataSet and FromPropertyBag.
    ''' </summary>
    Public Overrides Sub Validate()
		_Valid = True
	End Sub
	''' <summary>
	''' Starts every integer at zero, both event dates at midnight on 1 January 1970, every string
	''' at an empty string rather than Nothing, and LastUpdated at the current local time. Because
	''' of this, a fresh object exported through ToDataSet or the bag builders writes no null into
	''' any column or property.
	''' </summary>
	Sub New()
		MyBase.New("Failures")
        _IDFailures = 0
        _CreatedByUsersID = 0
        _CreatedDate = New Date(1970, 1, 1, 0, 0, 0)
        _PortalID = 0
        _FailureType = 0
        _CustomersID = 0
        _UsersID = 0
        _ElementsID = 0
        _ModuleDefID = 0
        _ModulesID = 0
        _ErrorDate = New Date(1970, 1, 1, 0, 0, 0)
        _ErrorType = ""
        _ErrorTitle = ""
        _ErrorFilename = ""
        _ErrorTarget = ""
        _ErrorSource = ""
        _StackTrace = ""
        _dllName = ""
        _dllMajor = 0
        _dllMinor = 0
        _dllRev = 0
        _dllBuild = 0
        _articleGUID = ""
        _Resolved = 0
        _Release = 0
        ' Now() is local time and is read at construction, so two objects built a moment apart
        ' differ in LastUpdated and therefore in what ToDateTime returns for them.
        _LastUpdated = Now()

        ' Validate runs last so that any check placed there sees every default already in place.
        Validate()
    End Sub
	''' <summary>
	''' Uses the same defaults as the parameterless constructor and then stores the given cache
	''' manager in the Cache property. The argument is only read, so passing it ByRef does not
	''' change the caller's variable.
	''' </summary>
	Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
		MyBase.New("Failures")

        _IDFailures = 0
        _CreatedByUsersID = 0
        _CreatedDate = New Date(1970, 1, 1, 0, 0, 0)
        _PortalID = 0
        _FailureType = 0
        _CustomersID = 0
        _UsersID = 0
        _ElementsID = 0
        _ModuleDefID = 0
        _ModulesID = 0
        _ErrorDate = New Date(1970, 1, 1, 0, 0, 0)
        _ErrorType = ""
        _ErrorTitle = ""
        _ErrorFilename = ""
        _ErrorTarget = ""
        _ErrorSource = ""
        _StackTrace = ""
        _dllName = ""
        _dllMajor = 0
        _dllMinor = 0
        _dllRev = 0
        _dllBuild = 0
        _articleGUID = ""
        _Resolved = 0
        _Release = 0
        _LastUpdated = Now()

		' Cache is assigned after the fields and before Validate, so a Validate that consulted the
		' cache would find it set.
		Me.Cache = aCache
		Validate()
	End Sub
    ''' <summary>
    ''' The defaults block below is overwritten field by field right after it, so each of the 26
    ''' arguments wins. Strings passed as Nothing therefore stay Nothing here, unlike in the two
    ''' shorter constructors, and such an object can export DBNull-free rows only if the caller
    ''' supplies non-Nothing strings.
    ''' </summary>
    Sub New(ByVal IDFailures As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal FailureType As Integer, ByVal CustomersID As Integer, ByVal UsersID As Integer, ByVal ElementsID As Integer, ByVal ModuleDefID As Integer, ByVal ModulesID As Integer, ByVal ErrorDate As Date, ByVal ErrorType As String, ByVal ErrorTitle As String, ByVal ErrorFilename As String, ByVal ErrorTarget As String, ByVal ErrorSource As String, ByVal StackTrace As String, ByVal dllName As String, ByVal dllMajor As Integer, ByVal dllMinor As Integer, ByVal dllRev As Integer, ByVal dllBuild As Integer, ByVal articleGUID As String, ByVal Resolved As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)
		MyBase.New("Failures")

        _IDFailures = 0
        _CreatedByUsersID = 0
        _CreatedDate = New Date(1970, 1, 1, 0, 0, 0)
        _PortalID = 0
        _FailureType = 0
        _CustomersID = 0
        _UsersID = 0
        _ElementsID = 0
        _ModuleDefID = 0
        _ModulesID = 0
        _ErrorDate = New Date(1970, 1, 1, 0, 0, 0)
        _ErrorType = ""
        _ErrorTitle = ""
        _ErrorFilename = ""
        _ErrorTarget = ""
        _ErrorSource = ""
        _StackTrace = ""
        _dllName = ""
        _dllMajor = 0
        _dllMinor = 0
        _dllRev = 0
        _dllBuild = 0
        _articleGUID = ""
        _Resolved = 0
        _Release = 0
        _LastUpdated = Now()

        ' Direct field writes, not the public setters, so no PropertyChange fires, no change can
        ' be vetoed and _IsDirty is not set by this constructor.
        _IDFailures = IDFailures
        _CreatedByUsersID = CreatedByUsersID
        _CreatedDate = CreatedDate
        _PortalID = PortalID
        _FailureType = FailureType
        _CustomersID = CustomersID
        _UsersID = UsersID
        _ElementsID = ElementsID
        _ModuleDefID = ModuleDefID
        _ModulesID = ModulesID
        _ErrorDate = ErrorDate
        _ErrorType = ErrorType
        _ErrorTitle = ErrorTitle
        _ErrorFilename = ErrorFilename
        _ErrorTarget = ErrorTarget
        _ErrorSource = ErrorSource
        _StackTrace = StackTrace
        _dllName = dllName
        _dllMajor = dllMajor
        _dllMinor = dllMinor
        _dllRev = dllRev
        _dllBuild = dllBuild
        _articleGUID = articleGUID
        _Resolved = Resolved
        _Release = Release
        _LastUpdated = LastUpdated

		Validate()
	End Sub
	''' <summary>
	''' Overwrites all 26 fields from the arguments without the setters: no PropertyChange, no veto
	''' and no change to _IsDirty, followed by a single Validate. FromDataSet loads each array
	''' element through this method, so loading a row does not itself mark the element dirty.
	''' Argument order matches the column order of CreateDataset.
	''' </summary>
	Public Sub Fill(ByVal IDFailures As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal FailureType As Integer, ByVal CustomersID As Integer, ByVal UsersID As Integer, ByVal ElementsID As Integer, ByVal ModuleDefID As Integer, ByVal ModulesID As Integer, ByVal ErrorDate As Date, ByVal ErrorType As String, ByVal ErrorTitle As String, ByVal ErrorFilename As String, ByVal ErrorTarget As String, ByVal ErrorSource As String, ByVal StackTrace As String, ByVal dllName As String, ByVal dllMajor As Integer, ByVal dllMinor As Integer, ByVal dllRev As Integer, ByVal dllBuild As Integer, ByVal articleGUID As String, ByVal Resolved As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)
        _IDFailures = IDFailures
        _CreatedByUsersID = CreatedByUsersID
        _CreatedDate = CreatedDate
        _PortalID = PortalID
        _FailureType = FailureType
        _CustomersID = CustomersID
        _UsersID = UsersID
        _ElementsID = ElementsID
        _ModuleDefID = ModuleDefID
        _ModulesID = ModulesID
        _ErrorDate = ErrorDate
        _ErrorType = ErrorType
        _ErrorTitle = ErrorTitle
        _ErrorFilename = ErrorFilename
        _ErrorTarget = ErrorTarget
        _ErrorSource = ErrorSource
        _StackTrace = StackTrace
        _dllName = dllName
        _dllMajor = dllMajor
        _dllMinor = dllMinor
        _dllRev = dllRev
        _dllBuild = dllBuild
        _articleGUID = articleGUID
        _Resolved = Resolved
        _Release = Release
        _LastUpdated = LastUpdated

		Validate()
	End Sub

    ''' <summary>
    ''' Returns only the id as text, for example "42" for id 42. It is declared Overloads rather
    ''' than Overrides, so by VB rules it hides the inherited parameterless ToString: calls through
    ''' a Failures-typed reference reach it, while calls through an Object or base-typed reference
    ''' use the inherited version.
    ''' </summary>
    Overloads Function ToString() As String
        Return _IDFailures.ToString
    End Function
	''' <summary>
	''' Equality needs the exact same runtime type and the same id, so an instance of a derived type
	''' never equals a Failures with the same id. Two unsaved objects that both still hold the
	''' default id 0 compare equal.
	''' </summary>
	Public Overrides Function Equals(ByVal obj As System.Object) As Boolean
		If obj Is Nothing OrElse Not (Me.GetType() Is obj.GetType()) Then
			Return False
		End If
		' The type check above guarantees obj is a Failures, so this cast cannot fail.
		Return CType(obj, Failures).IDFailures = Me.IDFailures
	End Function


	'''<field>
	'''	<name>IDFailures</name>
	'''	<type>Int32</type>
	'''	<caption>IDFailures</caption>
	'''	<description>The unique id assigned to the record</description>
	'''</field>
    <Xml.Serialization.XmlIgnore(), System.ComponentModel.Browsable(False)> Overrides Property ID() As Integer
		Get
			' ID is the name the base class uses for the key; it reads the same backing field as
			' IDFailures.
			Return _IDFailures
		End Get
		Set(ByVal Value As Integer)
			' Assigning the current id does nothing, not even a notification. A different id is
			' offered to PropertyChange under the name IDFailures, new value first and old value
			' second, and when cancel comes back True the field, the dirty flag and validity all
			' stay as they were.
			If Value <> _IDFailures Then
				Dim cancel As Boolean = False
				PropertyChange(Me, "IDFailures", Value, _IDFailures, cancel)
				If Not cancel Then
					' The dirty flag is raised before the field changes and Validate runs after
					' it, so Validate always sees the new id.
					_IsDirty = True
					_IDFailures = Value
					Validate()
				End If
			End If
		End Set
	End Property
    ''' <summary>Provides access to the ID property for the class [Failures]</summary>
    <System.Xml.Serialization.XmlAttributeAttribute("IDFailures")> <System.ComponentModel.Description("The unique id assigned to the record")> _
Public Property IDFailures() As Integer
        Get
            Return Me._IDFailures
        End Get
        Set(ByVal Value As Integer)
            ' Routes through ID so both property names share one change path and the notification
            ' always carries the name IDFailures. With XmlIgnore on ID, this attribute is the only
            ' form in which the id is serialized to XML.
            Me.ID = Value
        End Set
    End Property

	'''<field>
	'''	<name>CreatedByUsersID</name>
	'''	<type>Int32</type>
	'''	<caption>CreatedByUsersID</caption>
	'''	<description></description>
	'''</field>
    <System.Xml.Serialization.XmlAttributeAttribute("CreatedByUsersID")> <System.ComponentModel.DescriptionAttribute("")> _
Public Property CreatedByUsersID() As Integer
        Get
            Return Me._CreatedByUsersID
        End Get
        Set(ByVal Value As Integer)
            ' Same guarded pattern as ID: equal values are skipped, PropertyChange can veto, then
            ' the dirty flag and Validate follow. In both bag layouts this field is a
            ' PropertyUserSpec, and FromPropertyBag reads it through RawValue.ToInt32 rather than
            ' Value.
            If Value <> Me._CreatedByUsersID Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "CreatedByUsersID", Value, Me._CreatedByUsersID, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._CreatedByUsersID = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>CreatedDate</name>
	'''	<type>Date</type>
	'''	<caption>CreatedDate</caption>
	'''	<description></description>
	'''</field>
    <System.Xml.Serialization.XmlAttributeAttribute("CreatedDate")> <System.ComponentModel.DescriptionAttribute("")> _
Public Property CreatedDate() As Date
        Get
            Return Me._CreatedDate
        End Get
        Set(ByVal Value As Date)
            ' Date equality compares ticks, so a value that differs only by milliseconds still
            ' counts as a change and raises PropertyChange.
            If Value <> Me._CreatedDate Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "CreatedDate", Value, Me._CreatedDate, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._CreatedDate = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>PortalID</name>
	'''	<type>Int32</type>
	'''	<caption>PortalID</caption>
	'''	<description></description>
	'''</field>
    <System.Xml.Serialization.XmlAttributeAttribute("PortalID")> <System.ComponentModel.DescriptionAttribute("")> _
Public Property PortalID() As Integer
        Get
            Return Me._PortalID
        End Get
        Set(ByVal Value As Integer)
            ' Built as a plain PropertySpec in the bags, yet FromPropertyBag reads it through
            ' RawValue.ToInt32 like the two user fields.
            If Value <> Me._PortalID Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "PortalID", Value, Me._PortalID, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._PortalID = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>FailureType</name>
	'''	<type>Int32</type>
	'''	<caption>FailureType</caption>
	'''	<description></description>
	'''</field>
    <System.ComponentModel.DescriptionAttribute(""), System.Xml.Serialization.XmlAttributeAttribute("FailureType")> _
Public Property FailureType() As Integer
        Get
            Return Me._FailureType
        End Get
        Set(ByVal Value As Integer)
            ' Among the integer fields from CreatedByUsersID to ModulesID, this is the only one
            ' FromPropertyBag reads through Value with CType instead of RawValue.ToInt32.
            If Value <> Me._FailureType Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "FailureType", Value, Me._FailureType, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._FailureType = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>CustomersID</name>
	'''	<type>Int32</type>
	'''	<caption>CustomersID</caption>
	'''	<description></description>
	'''</field>
    <System.ComponentModel.DescriptionAttribute(""), System.Xml.Serialization.XmlAttributeAttribute("CustomersID")> _
Public Property CustomersID() As Integer
        Get
            Return Me._CustomersID
        End Get
        Set(ByVal Value As Integer)
            ' A vetoed change leaves both _CustomersID and _IsDirty untouched, so an object that
            ' was clean before a cancelled edit stays clean.
            If Value <> Me._CustomersID Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "CustomersID", Value, Me._CustomersID, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._CustomersID = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>UsersID</name>
	'''	<type>Int32</type>
	'''	<caption>UsersID</caption>
	'''	<description></description>
	'''</field>
    <System.ComponentModel.DescriptionAttribute(""), System.Xml.Serialization.XmlAttributeAttribute("UsersID")> _
Public Property UsersID() As Integer
        Get
            Return Me._UsersID
        End Get
        Set(ByVal Value As Integer)
            ' The second of the two fields built as a PropertyUserSpec in both bag layouts; it is
            ' read back through RawValue.ToInt32 in FromPropertyBag.
            If Value <> Me._UsersID Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "UsersID", Value, Me._UsersID, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._UsersID = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>ElementsID</name>
	'''	<type>Int32</type>
	'''	<caption>ElementsID</caption>
	'''	<description></description>
	'''</field>
    <System.Xml.Serialization.XmlAttributeAttribute("ElementsID")> <System.ComponentModel.DescriptionAttribute("")> _
Public Property ElementsID() As Integer
        Get
            Return Me._ElementsID
        End Get
        Set(ByVal Value As Integer)
            ' No range check is applied; zero, negative and any other Integer values are stored as
            ' given once PropertyChange allows them.
            If Value <> Me._ElementsID Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "ElementsID", Value, Me._ElementsID, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._ElementsID = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>ModuleDefID</name>
	'''	<type>Int32</type>
	'''	<caption>ModuleDefID</caption>
	'''	<description></description>
	'''</field>
    <System.Xml.Serialization.XmlAttributeAttribute("ModuleDefID")> <System.ComponentModel.DescriptionAttribute("")> _
Public Property ModuleDefID() As Integer
        Get
            Return Me._ModuleDefID
        End Get
        Set(ByVal Value As Integer)
            ' When FromPropertyBag copies into another object it assigns through this setter, so
            ' each differing value raises its own PropertyChange there; when it copies into Me the
            ' field is written silently.
            If Value <> Me._ModuleDefID Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "ModuleDefID", Value, Me._ModuleDefID, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._ModuleDefID = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>ModulesID</name>
	'''	<type>Int32</type>
	'''	<caption>ModulesID</caption>
	'''	<description></description>
	'''</field>
    <System.ComponentModel.DescriptionAttribute(""), System.Xml.Serialization.XmlAttributeAttribute("ModulesID")> _
Public Property ModulesID() As Integer
        Get
            Return Me._ModulesID
        End Get
        Set(ByVal Value As Integer)
            ' Same vetoable pattern; the value becomes the ModulesID column in ToDataSet and an
            ' Int32 property in both bag layouts.
            If Value <> Me._ModulesID Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "ModulesID", Value, Me._ModulesID, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._ModulesID = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>ErrorDate</name>
	'''	<type>Date</type>
	'''	<caption>ErrorDate</caption>
	'''	<description></description>
	'''</field>
    <System.ComponentModel.DescriptionAttribute(""), System.Xml.Serialization.XmlAttributeAttribute("ErrorDate")> _
Public Property ErrorDate() As Date
        Get
            Return Me._ErrorDate
        End Get
        Set(ByVal Value As Date)
            ' The short constructors start this at midnight on 1 January 1970, so assigning that
            ' same value to a fresh object is skipped and raises no notification.
            If Value <> Me._ErrorDate Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "ErrorDate", Value, Me._ErrorDate, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._ErrorDate = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>ErrorType</name>
	'''	<type>String</type>
	'''	<caption>ErrorType</caption>
	'''	<description></description>
	'''</field>
    <System.ComponentModel.DescriptionAttribute(""), System.Xml.Serialization.XmlAttributeAttribute("ErrorType")> _
Public Property ErrorType() As String
        Get
            Return Me._ErrorType
        End Get
        Set(ByVal Value As String)
            ' VB string inequality treats Nothing and an empty string as equal, so assigning
            ' Nothing while the field holds an empty string is skipped and the field keeps the
            ' empty string; the reverse holds when the field is Nothing.
            If Value <> Me._ErrorType Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "ErrorType", Value, Me._ErrorType, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._ErrorType = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>ErrorTitle</name>
	'''	<type>String</type>
	'''	<caption>ErrorTitle</caption>
	'''	<description></description>
	'''</field>
    <System.Xml.Serialization.XmlAttributeAttribute("ErrorTitle")> <System.ComponentModel.DescriptionAttribute("")> _
Public Property ErrorTitle() As String
        Get
            Return Me._ErrorTitle
        End Get
        Set(ByVal Value As String)
            ' In the editable bag this field is a PropertyTextSpec; in the preview bag it becomes
            ' a PropertyRoleSpec, as every string field does there.
            If Value <> Me._ErrorTitle Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "ErrorTitle", Value, Me._ErrorTitle, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._ErrorTitle = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>ErrorFilename</name>
	'''	<type>String</type>
	'''	<caption>ErrorFilename</caption>
	'''	<description></description>
	'''</field>
    <System.ComponentModel.DescriptionAttribute(""), System.Xml.Serialization.XmlAttributeAttribute("ErrorFilename")> _
Public Property ErrorFilename() As String
        Get
            Return Me._ErrorFilename
        End Get
        Set(ByVal Value As String)
            ' Like the other strings, the value is stored exactly as given, with no trimming or
            ' length check in this setter.
            If Value <> Me._ErrorFilename Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "ErrorFilename", Value, Me._ErrorFilename, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._ErrorFilename = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>ErrorTarget</name>
	'''	<type>String</type>
	'''	<caption>ErrorTarget</caption>
	'''	<description></description>
	'''</field>
    <System.ComponentModel.DescriptionAttribute(""), System.Xml.Serialization.XmlAttributeAttribute("ErrorTarget")> _
Public Property ErrorTarget() As String
        Get
            Return Me._ErrorTarget
        End Get
        Set(ByVal Value As String)
            ' Each change raises a separate PropertyChange with the old and new text, so a
            ' listener can compare them before the field is replaced.
            If Value <> Me._ErrorTarget Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "ErrorTarget", Value, Me._ErrorTarget, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._ErrorTarget = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>ErrorSource</name>
	'''	<type>String</type>
	'''	<caption>ErrorSource</caption>
	'''	<description></description>
	'''</field>
    <System.Xml.Serialization.XmlAttributeAttribute("ErrorSource")> <System.ComponentModel.DescriptionAttribute("")> _
Public Property ErrorSource() As String
        Get
            Return Me._ErrorSource
        End Get
        Set(ByVal Value As String)
            ' Same guarded string pattern; the new text is visible through the getter only after
            ' PropertyChange returns without cancelling.
            If Value <> Me._ErrorSource Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "ErrorSource", Value, Me._ErrorSource, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._ErrorSource = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>StackTrace</name>
	'''	<type>String</type>
	'''	<caption>StackTrace</caption>
	'''	<description></description>
	'''</field>
    <System.ComponentModel.DescriptionAttribute(""), System.Xml.Serialization.XmlAttributeAttribute("StackTrace")> _
Public Property StackTrace() As String
        Get
            Return Me._StackTrace
        End Get
        Set(ByVal Value As String)
            ' A plain stored string copied unchanged to and from the StackTrace column and bag
            ' property; nothing here builds or parses it.
            If Value <> Me._StackTrace Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "StackTrace", Value, Me._StackTrace, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._StackTrace = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>dllName</name>
	'''	<type>String</type>
	'''	<caption>dllName</caption>
	'''	<description></description>
	'''</field>
    <System.ComponentModel.DescriptionAttribute(""), System.Xml.Serialization.XmlAttributeAttribute("dllName")> _
Public Property dllName() As String
        Get
            Return Me._dllName
        End Get
        Set(ByVal Value As String)
            ' Stored as given; together with the four integer parts below it forms the dll fields
            ' written to consecutive columns by ToDataSet.
            If Value <> Me._dllName Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "dllName", Value, Me._dllName, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._dllName = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>dllMajor</name>
	'''	<type>Int32</type>
	'''	<caption>dllMajor</caption>
	'''	<description></description>
	'''</field>
    <System.ComponentModel.DescriptionAttribute(""), System.Xml.Serialization.XmlAttributeAttribute("dllMajor")> _
Public Property dllMajor() As Integer
        Get
            Return Me._dllMajor
        End Get
        Set(ByVal Value As Integer)
            ' The four dll parts are independent integers: nothing here checks their range or
            ' their relation to each other, and each change raises its own PropertyChange.
            If Value <> Me._dllMajor Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "dllMajor", Value, Me._dllMajor, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._dllMajor = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>dllMinor</name>
	'''	<type>Int32</type>
	'''	<caption>dllMinor</caption>
	'''	<description></description>
	'''</field>
    <System.Xml.Serialization.XmlAttributeAttribute("dllMinor")> <System.ComponentModel.DescriptionAttribute("")> _
Public Property dllMinor() As Integer
        Get
            Return Me._dllMinor
        End Get
        Set(ByVal Value As Integer)
            ' Same vetoable pattern as dllMajor; a cancelled change leaves the other three parts
            ' as they were too, since each part is set separately.
            If Value <> Me._dllMinor Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "dllMinor", Value, Me._dllMinor, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._dllMinor = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>dllRev</name>
	'''	<type>Int32</type>
	'''	<caption>dllRev</caption>
	'''	<description></description>
	'''</field>
    <System.ComponentModel.DescriptionAttribute(""), System.Xml.Serialization.XmlAttributeAttribute("dllRev")> _
Public Property dllRev() As Integer
        Get
            Return Me._dllRev
        End Get
        Set(ByVal Value As Integer)
            ' Same pattern; zero is the default from the two short constructors.
            If Value <> Me._dllRev Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "dllRev", Value, Me._dllRev, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._dllRev = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>dllBuild</name>
	'''	<type>Int32</type>
	'''	<caption>dllBuild</caption>
	'''	<description></description>
	'''</field>
    <System.Xml.Serialization.XmlAttributeAttribute("dllBuild")> <System.ComponentModel.DescriptionAttribute("")> _
Public Property dllBuild() As Integer
        Get
            Return Me._dllBuild
        End Get
        Set(ByVal Value As Integer)
            ' Same pattern; this is the last of the four integer parts and maps to the dllBuild
            ' column.
            If Value <> Me._dllBuild Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "dllBuild", Value, Me._dllBuild, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._dllBuild = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>articleGUID</name>
	'''	<type>String</type>
	'''	<caption>articleGUID</caption>
	'''	<description></description>
	'''</field>
    <System.Xml.Serialization.XmlAttributeAttribute("articleGUID")> <System.ComponentModel.DescriptionAttribute("")> _
Public Property articleGUID() As String
        Get
            Return Me._articleGUID
        End Get
        Set(ByVal Value As String)
            ' Held as a string, not a Guid, so no format check happens; any text, including an
            ' empty string, is accepted.
            If Value <> Me._articleGUID Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "articleGUID", Value, Me._articleGUID, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._articleGUID = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>Resolved</name>
	'''	<type>Int32</type>
	'''	<caption>Resolved</caption>
	'''	<description></description>
	'''</field>
    <System.ComponentModel.DescriptionAttribute(""), System.Xml.Serialization.XmlAttributeAttribute("Resolved")> _
Public Property Resolved() As Integer
        Get
            Return Me._Resolved
        End Get
        Set(ByVal Value As Integer)
            ' An Integer rather than a Boolean, and the setter accepts any value; only ToDataSet,
            ' the bags and PropertyChange see it.
            If Value <> Me._Resolved Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "Resolved", Value, Me._Resolved, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._Resolved = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>Release</name>
	'''	<type>Int32</type>
	'''	<caption>Release</caption>
	'''	<description></description>
	'''</field>
    <System.ComponentModel.DescriptionAttribute(""), System.Xml.Serialization.XmlAttributeAttribute("Release")> _
Public Property Release() As Integer
        Get
            Return Me._Release
        End Get
        Set(ByVal Value As Integer)
            ' Same vetoable pattern; the value is exported unchanged to the Release column and bag
            ' property.
            If Value <> Me._Release Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "Release", Value, Me._Release, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._Release = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	'''<field>
	'''	<name>LastUpdated</name>
	'''	<type>Date</type>
	'''	<caption>LastUpdated</caption>
	'''</field>
    <System.Xml.Serialization.XmlAttributeAttribute("LastUpdated")> <System.ComponentModel.DescriptionAttribute("The last time the record was updated")> _
Public Property LastUpdated() As Date
        Get
            Return Me._LastUpdated
        End Get
        Set(ByVal Value As Date)
            ' No other setter updates this date, so changing any other field leaves LastUpdated as
            ' it was unless the caller sets it too. ToDateTime returns this value.
            If Value <> Me._LastUpdated Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "LastUpdated", Value, Me._LastUpdated, cancel)
                If Not cancel Then
                    Me._IsDirty = True
                    Me._LastUpdated = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

	''' <summary>
	''' Builds a new one-table DataSet. With no array it writes this object's backing fields as a
	''' single row; with an array it writes one row per element, read through the public properties.
	''' It returns Nothing when CreateDataset fails or when an exception is caught and control comes
	''' back from the handler.
	''' </summary>
	Overloads Function ToDataSet(Optional ByRef objFailures() As Failures = Nothing) As System.Data.DataSet
		Try
			Dim dsFailures As DataSet 
			' CreateDataset hands the new DataSet back through its ByRef argument, and the rows
			' are added only when it reports success.
			If CreateDataset(dsFailures) Then
				' An array passed as Nothing means export this object; an empty array that is not
				' Nothing yields a DataSet whose table has no rows.
				If objFailures Is Nothing Then
                    Dim row As DataRow = dsFailures.Tables.Item("Failures").NewRow
                    row("IDFailures") = Me._IDFailures
                    row("CreatedByUsersID") = Me._CreatedByUsersID
                    row("CreatedDate") = Me._CreatedDate
                    row("PortalID") = Me._PortalID
                    row("FailureType") = Me._FailureType
                    row("CustomersID") = Me._CustomersID
                    row("UsersID") = Me._UsersID
                    row("ElementsID") = Me._ElementsID
                    row("ModuleDefID") = Me._ModuleDefID
                    row("ModulesID") = Me._ModulesID
                    row("ErrorDate") = Me._ErrorDate
                    row("ErrorType") = Me._ErrorType
                    row("ErrorTitle") = Me._ErrorTitle
                    row("ErrorFilename") = Me._ErrorFilename
                    row("ErrorTarget") = Me._ErrorTarget
                    row("ErrorSource") = Me._ErrorSource
                    row("StackTrace") = Me._StackTrace
                    row("dllName") = Me._dllName
                    row("dllMajor") = Me._dllMajor
                    row("dllMinor") = Me._dllMinor
                    row("dllRev") = Me._dllRev
                    row("dllBuild") = Me._dllBuild
                    row("articleGUID") = Me._articleGUID
                    row("Resolved") = Me._Resolved
                    row("Release") = Me._Release
                    row("LastUpdated") = Me._LastUpdated
                    ' IDFailures is the table's primary key, so a second row with an id already in
                    ' the table raises a ConstraintException that reaches the Catch below, and the
                    ' partly filled DataSet is not returned.
                    dsFailures.Tables("Failures").Rows.Add(row)
                Else
                    Dim objF As Failures
                    For Each objF In objFailures

                        Dim row As DataRow = dsFailures.Tables.Item("Failures").NewRow
                        ' A Nothing element in the array throws when its ID is read and ends the
                        ' export through the same Catch; elements before it are lost with the
                        ' discarded DataSet.
                        row("IDFailures") = objF.ID
                        row("CreatedByUsersID") = objF.CreatedByUsersID
                        row("CreatedDate") = objF.CreatedDate
                        row("PortalID") = objF.PortalID
                        row("FailureType") = objF.FailureType
                        row("CustomersID") = objF.CustomersID
                        row("UsersID") = objF.UsersID
                        row("ElementsID") = objF.ElementsID
                        row("ModuleDefID") = objF.ModuleDefID
                        row("ModulesID") = objF.ModulesID
                        row("ErrorDate") = objF.ErrorDate
                        row("ErrorType") = objF.ErrorType
                        row("ErrorTitle") = objF.ErrorTitle
                        row("ErrorFilename") = objF.ErrorFilename
                        row("ErrorTarget") = objF.ErrorTarget
                        row("ErrorSource") = objF.ErrorSource
                        row("StackTrace") = objF.StackTrace
                        row("dllName") = objF.dllName
                        row("dllMajor") = objF.dllMajor
                        row("dllMinor") = objF.dllMinor
                        row("dllRev") = objF.dllRev
                        row("dllBuild") = objF.dllBuild
                        row("articleGUID") = objF.articleGUID
                        row("Resolved") = objF.Resolved
                        row("Release") = objF.Release
                        row("LastUpdated") = objF.LastUpdated
                        dsFailures.Tables("Failures").Rows.Add(row)

                    Next
                End If
				Return dsFailures
			End If
		Catch ex As Exception
            ' With ThrowErrors set the exception is handed to RaiseError; otherwise it is
            ' published through ExceptionManager and execution falls through to return Nothing.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
		End Try
		Return Nothing
	End Function

	''' <summary>
	''' Loads from the table at TableIndex. With no array it copies the first row into this object
	''' and ignores any others; with an array it replaces the caller's array with one new Failures
	''' per row. It returns False for a Nothing DataSet, an empty table or a caught exception.
	''' </summary>
	Overloads Function FromDataSet(ByRef dsFailures As DataSet, Optional ByRef objFailures() As Failures = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
		If dsFailures Is Nothing Then Return False
		Dim result As Boolean = True
		Try
			' An out-of-range TableIndex throws here and is handled by the Catch, which makes the
			' result False.
			Dim dv As New DataView(dsFailures.Tables(TableIndex))
			If dv.Count > 0 Then
                Dim row As System.Data.DataRowView
                Dim rowIndex As Integer = 0

				If objFailures Is Nothing Then
					'Just one object to fill
					row = dv.Item(0)
                    ' Fields are written directly, so no PropertyChange, no dirty flag and no
                    ' Validate happen. A DBNull in any column makes its CType throw, leaving the
                    ' fields before it already overwritten and the ones after it unchanged.
                    Me._IDFailures = CType(row("IDFailures"), Integer)
                    Me._CreatedByUsersID = CType(row("CreatedByUsersID"), Integer)
                    Me._CreatedDate = CType(row("CreatedDate"), Date)
                    Me._PortalID = CType(row("PortalID"), Integer)
                    Me._FailureType = CType(row("FailureType"), Integer)
                    Me._CustomersID = CType(row("CustomersID"), Integer)
                    Me._UsersID = CType(row("UsersID"), Integer)
                    Me._ElementsID = CType(row("ElementsID"), Integer)
                    Me._ModuleDefID = CType(row("ModuleDefID"), Integer)
                    Me._ModulesID = CType(row("ModulesID"), Integer)
                    Me._ErrorDate = CType(row("ErrorDate"), Date)
                    Me._ErrorType = CType(row("ErrorType"), String)
                    Me._ErrorTitle = CType(row("ErrorTitle"), String)
                    Me._ErrorFilename = CType(row("ErrorFilename"), String)
                    Me._ErrorTarget = CType(row("ErrorTarget"), String)
                    Me._ErrorSource = CType(row("ErrorSource"), String)
                    Me._StackTrace = CType(row("StackTrace"), String)
                    Me._dllName = CType(row("dllName"), String)
                    Me._dllMajor = CType(row("dllMajor"), Integer)
                    Me._dllMinor = CType(row("dllMinor"), Integer)
                    Me._dllRev = CType(row("dllRev"), Integer)
                    Me._dllBuild = CType(row("dllBuild"), Integer)
                    Me._articleGUID = CType(row("articleGUID"), String)
                    Me._Resolved = CType(row("Resolved"), Integer)
                    Me._Release = CType(row("Release"), Integer)
                    Me._LastUpdated = CType(row("LastUpdated"), Date)
				Else
					'Refill the original array
					ReDim objFailures(dv.Count - 1)
					' Example: three rows and a caller array of five elements give a new array of
					' three, indices 0 to 2, each a fresh object loaded through Fill, and the old
					' elements are dropped. If a row fails to convert, the slots after it stay
					' Nothing.
					For Each row In dv
                        ' The parameterless constructor is used, so these elements get no cache
                        ' manager, unlike objects built with the cache constructor.
                        objFailures(rowIndex) = New Failures
                        objFailures(rowIndex).Fill(CType(row("IDFailures"), Integer), CType(row("CreatedByUsersID"), Integer), CType(row("CreatedDate"), Date), CType(row("PortalID"), Integer), CType(row("FailureType"), Integer), CType(row("CustomersID"), Integer), CType(row("UsersID"), Integer), CType(row("ElementsID"), Integer), CType(row("ModuleDefID"), Integer), CType(row("ModulesID"), Integer), CType(row("ErrorDate"), Date), CType(row("ErrorType"), String), CType(row("ErrorTitle"), String), CType(row("ErrorFilename"), String), CType(row("ErrorTarget"), String), CType(row("ErrorSource"), String), CType(row("StackTrace"), String), CType(row("dllName"), String), CType(row("dllMajor"), Integer), CType(row("dllMinor"), Integer), CType(row("dllRev"), Integer), CType(row("dllBuild"), Integer), CType(row("articleGUID"), String), CType(row("Resolved"), Integer), CType(row("Release"), Integer), CType(row("LastUpdated"), Date))
						rowIndex += 1
                    Next
				End If
            Else
                ' No data in the datasource
                objFailures = Nothing
				' objFailures was cleared just above, so on an empty table the caller's array
				' variable becomes Nothing as well as the result being False.
				result = False
			End If
		Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Whatever was loaded before the exception stays in place; only the result tells the
            ' caller that loading stopped.
            result = False
		End Try
		Return result
	End Function

    ''' <summary>
    ''' Always replaces the argument with a new DataSet holding one table named Failures with 26
    ''' typed columns in field order. Those column names are the exact keys that ToDataSet,
    ''' FromDataSet and the DataSet bag builders use, so renaming one here breaks all of them.
    ''' </summary>
    Function CreateDataset(ByRef dsFailures As DataSet) As Boolean
        Dim result As Boolean = True
        Try
            dsFailures = New DataSet
            With dsFailures.Tables.Add("Failures")
                Dim aCol As DataColumn
                ' Only the first column is kept in aCol because it becomes the primary key at the
                ' end.
                aCol = .Columns.Add("IDFailures", System.Type.GetType("System.Int32"))
                .Columns.Add("CreatedByUsersID", System.Type.GetType("System.Int32"))
                .Columns.Add("CreatedDate", System.Type.GetType("System.DateTime"))
                .Columns.Add("PortalID", System.Type.GetType("System.Int32"))
                .Columns.Add("FailureType", System.Type.GetType("System.Int32"))
                .Columns.Add("CustomersID", System.Type.GetType("System.Int32"))
                .Columns.Add("UsersID", System.Type.GetType("System.Int32"))
                .Columns.Add("ElementsID", System.Type.GetType("System.Int32"))
                .Columns.Add("ModuleDefID", System.Type.GetType("System.Int32"))
                .Columns.Add("ModulesID", System.Type.GetType("System.Int32"))
                .Columns.Add("ErrorDate", System.Type.GetType("System.DateTime"))
                .Columns.Add("ErrorType", System.Type.GetType("System.String"))
                .Columns.Add("ErrorTitle", System.Type.GetType("System.String"))
                .Columns.Add("ErrorFilename", System.Type.GetType("System.String"))
                .Columns.Add("ErrorTarget", System.Type.GetType("System.String"))
                .Columns.Add("ErrorSource", System.Type.GetType("System.String"))
                .Columns.Add("StackTrace", System.Type.GetType("System.String"))
                .Columns.Add("dllName", System.Type.GetType("System.String"))
                .Columns.Add("dllMajor", System.Type.GetType("System.Int32"))
                .Columns.Add("dllMinor", System.Type.GetType("System.Int32"))
                .Columns.Add("dllRev", System.Type.GetType("System.Int32"))
                .Columns.Add("dllBuild", System.Type.GetType("System.Int32"))
                .Columns.Add("articleGUID", System.Type.GetType("System.String"))
                .Columns.Add("Resolved", System.Type.GetType("System.Int32"))
                .Columns.Add("Release", System.Type.GetType("System.Int32"))
                .Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
                ' The primary key makes ids unique within the table, which is why duplicate ids
                ' fail in ToDataSet.
                .PrimaryKey = New DataColumn() {aCol}
            End With

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            result = False
        End Try

        Return result
    End Function

    ''' <summary>
    ''' The function name doubles as the result variable: CreatePropertyBag fills it through its
    ''' ByRef parameter and returns it, and the lines below write initial values into that same bag.
    ''' Values come from this object's fields when objFailures is Nothing, otherwise from that
    ''' object's public properties. It returns Nothing if the bag cannot be built or an exception is
    ''' caught.
    ''' </summary>
    Overloads Function ToPropertyBag(Optional ByRef objFailures As Failures = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Try
            If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            If objFailures Is Nothing Then

                ' Backing fields are read directly, and each property name must match a spec name
                ' added in CreatePropertyBag.
                ToPropertyBag.Properties("IDFailures").InitializeValues(Me._IDFailures)
                ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(Me._CreatedByUsersID)
                ToPropertyBag.Properties("CreatedDate").InitializeValues(Me._CreatedDate)
                ToPropertyBag.Properties("PortalID").InitializeValues(Me._PortalID)
                ToPropertyBag.Properties("FailureType").InitializeValues(Me._FailureType)
                ToPropertyBag.Properties("CustomersID").InitializeValues(Me._CustomersID)
                ToPropertyBag.Properties("UsersID").InitializeValues(Me._UsersID)
                ToPropertyBag.Properties("ElementsID").InitializeValues(Me._ElementsID)
                ToPropertyBag.Properties("ModuleDefID").InitializeValues(Me._ModuleDefID)
                ToPropertyBag.Properties("ModulesID").InitializeValues(Me._ModulesID)
                ToPropertyBag.Properties("ErrorDate").InitializeValues(Me._ErrorDate)
                ToPropertyBag.Properties("ErrorType").InitializeValues(Me._ErrorType)
                ToPropertyBag.Properties("ErrorTitle").InitializeValues(Me._ErrorTitle)
                ToPropertyBag.Properties("ErrorFilename").InitializeValues(Me._ErrorFilename)
                ToPropertyBag.Properties("ErrorTarget").InitializeValues(Me._ErrorTarget)
                ToPropertyBag.Properties("ErrorSource").InitializeValues(Me._ErrorSource)
                ToPropertyBag.Properties("StackTrace").InitializeValues(Me._StackTrace)
                ToPropertyBag.Properties("dllName").InitializeValues(Me._dllName)
                ToPropertyBag.Properties("dllMajor").InitializeValues(Me._dllMajor)
                ToPropertyBag.Properties("dllMinor").InitializeValues(Me._dllMinor)
                ToPropertyBag.Properties("dllRev").InitializeValues(Me._dllRev)
                ToPropertyBag.Properties("dllBuild").InitializeValues(Me._dllBuild)
                ToPropertyBag.Properties("articleGUID").InitializeValues(Me._articleGUID)
                ToPropertyBag.Properties("Resolved").InitializeValues(Me._Resolved)
                ToPropertyBag.Properties("Release").InitializeValues(Me._Release)
                ToPropertyBag.Properties("LastUpdated").InitializeValues(Me._LastUpdated)
            Else

                ' A passed object is read through its getters, so the values reflect that object
                ' rather than Me; IDFailures here reads the same field as ID.
                ToPropertyBag.Properties("IDFailures").InitializeValues(objFailures.IDFailures)
                ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(objFailures.CreatedByUsersID)
                ToPropertyBag.Properties("CreatedDate").InitializeValues(objFailures.CreatedDate)
                ToPropertyBag.Properties("PortalID").InitializeValues(objFailures.PortalID)
                ToPropertyBag.Properties("FailureType").InitializeValues(objFailures.FailureType)
                ToPropertyBag.Properties("CustomersID").InitializeValues(objFailures.CustomersID)
                ToPropertyBag.Properties("UsersID").InitializeValues(objFailures.UsersID)
                ToPropertyBag.Properties("ElementsID").InitializeValues(objFailures.ElementsID)
                ToPropertyBag.Properties("ModuleDefID").InitializeValues(objFailures.ModuleDefID)
                ToPropertyBag.Properties("ModulesID").InitializeValues(objFailures.ModulesID)
                ToPropertyBag.Properties("ErrorDate").InitializeValues(objFailures.ErrorDate)
                ToPropertyBag.Properties("ErrorType").InitializeValues(objFailures.ErrorType)
                ToPropertyBag.Properties("ErrorTitle").InitializeValues(objFailures.ErrorTitle)
                ToPropertyBag.Properties("ErrorFilename").InitializeValues(objFailures.ErrorFilename)
                ToPropertyBag.Properties("ErrorTarget").InitializeValues(objFailures.ErrorTarget)
                ToPropertyBag.Properties("ErrorSource").InitializeValues(objFailures.ErrorSource)
                ToPropertyBag.Properties("StackTrace").InitializeValues(objFailures.StackTrace)
                ToPropertyBag.Properties("dllName").InitializeValues(objFailures.dllName)
                ToPropertyBag.Properties("dllMajor").InitializeValues(objFailures.dllMajor)
                ToPropertyBag.Properties("dllMinor").InitializeValues(objFailures.dllMinor)
                ToPropertyBag.Properties("dllRev").InitializeValues(objFailures.dllRev)
                ToPropertyBag.Properties("dllBuild").InitializeValues(objFailures.dllBuild)
                ToPropertyBag.Properties("articleGUID").InitializeValues(objFailures.articleGUID)
                ToPropertyBag.Properties("Resolved").InitializeValues(objFailures.Resolved)
                ToPropertyBag.Properties("Release").InitializeValues(objFailures.Release)
                ToPropertyBag.Properties("LastUpdated").InitializeValues(objFailures.LastUpdated)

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
    ''' Reads row RowIndex of the table at TableIndex into a fresh editable bag. A RowIndex at or
    ''' beyond the row count still returns the bag with all its specs but without initial values,
    ''' and an exception returns Nothing.
    ''' </summary>
    Overloads Function ToPropertyBag(ByRef dsFailures As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        ' A Nothing DataSet still yields a bag, but DefaultProperty and DisplayProperty are not
        ' passed on, so it falls back to IDFailures as default property and no display property.
        If dsFailures Is Nothing Then Return CreatePropertyBag(ToPropertyBag)
        Dim result As Boolean = True
        Try
            If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            Dim dv As New DataView(dsFailures.Tables(TableIndex))
            ' Example: with two rows, RowIndex 1 loads the second row, while RowIndex 2 skips
            ' loading and returns the bag with no values set.
            If dv.Count > RowIndex Then

                Dim row As DataRowView = dv.Item(RowIndex)

                ' Row values are passed on as stored, without conversion, so a DBNull in a column
                ' reaches InitializeValues as DBNull.
                ToPropertyBag.Properties("IDFailures").InitializeValues(row("IDFailures"))
                ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(row("CreatedByUsersID"))
                ToPropertyBag.Properties("CreatedDate").InitializeValues(row("CreatedDate"))
                ToPropertyBag.Properties("PortalID").InitializeValues(row("PortalID"))
                ToPropertyBag.Properties("FailureType").InitializeValues(row("FailureType"))
                ToPropertyBag.Properties("CustomersID").InitializeValues(row("CustomersID"))
                ToPropertyBag.Properties("UsersID").InitializeValues(row("UsersID"))
                ToPropertyBag.Properties("ElementsID").InitializeValues(row("ElementsID"))
                ToPropertyBag.Properties("ModuleDefID").InitializeValues(row("ModuleDefID"))
                ToPropertyBag.Properties("ModulesID").InitializeValues(row("ModulesID"))
                ToPropertyBag.Properties("ErrorDate").InitializeValues(row("ErrorDate"))
                ToPropertyBag.Properties("ErrorType").InitializeValues(row("ErrorType"))
                ToPropertyBag.Properties("ErrorTitle").InitializeValues(row("ErrorTitle"))
                ToPropertyBag.Properties("ErrorFilename").InitializeValues(row("ErrorFilename"))
                ToPropertyBag.Properties("ErrorTarget").InitializeValues(row("ErrorTarget"))
                ToPropertyBag.Properties("ErrorSource").InitializeValues(row("ErrorSource"))
                ToPropertyBag.Properties("StackTrace").InitializeValues(row("StackTrace"))
                ToPropertyBag.Properties("dllName").InitializeValues(row("dllName"))
                ToPropertyBag.Properties("dllMajor").InitializeValues(row("dllMajor"))
                ToPropertyBag.Properties("dllMinor").InitializeValues(row("dllMinor"))
                ToPropertyBag.Properties("dllRev").InitializeValues(row("dllRev"))
                ToPropertyBag.Properties("dllBuild").InitializeValues(row("dllBuild"))
                ToPropertyBag.Properties("articleGUID").InitializeValues(row("articleGUID"))
                ToPropertyBag.Properties("Resolved").InitializeValues(row("Resolved"))
                ToPropertyBag.Properties("Release").InitializeValues(row("Release"))
                ToPropertyBag.Properties("LastUpdated").InitializeValues(row("LastUpdated"))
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
    ''' Works like the DataSet overload of ToPropertyBag, but the bag comes from CreatePreviewBag
    ''' with IsReadOnly True, so string fields are PropertyRoleSpec entries and the whole bag is
    ''' flagged read-only.
    ''' </summary>
    Overloads Function ToPreviewBag(ByRef dsFailures As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        ' For a Nothing DataSet the bag comes from CreatePropertyBag, so it has the editable
        ' layout with PropertyTextSpec strings and the bag's IsReadOnly is not set, rather than
        ' the preview layout.
        If dsFailures Is Nothing Then Return CreatePropertyBag(ToPreviewBag)
        Dim result As Boolean = True
        Try
            If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            Dim dv As New DataView(dsFailures.Tables(TableIndex))
            ' As in ToPropertyBag, a RowIndex past the last row returns the preview bag without
            ' values.
            If dv.Count > RowIndex Then

                Dim row As DataRowView = dv.Item(RowIndex)

                ToPreviewBag.Properties("IDFailures").InitializeValues(row("IDFailures"))
                ToPreviewBag.Properties("CreatedByUsersID").InitializeValues(row("CreatedByUsersID"))
                ToPreviewBag.Properties("CreatedDate").InitializeValues(row("CreatedDate"))
                ToPreviewBag.Properties("PortalID").InitializeValues(row("PortalID"))
                ToPreviewBag.Properties("FailureType").InitializeValues(row("FailureType"))
                ToPreviewBag.Properties("CustomersID").InitializeValues(row("CustomersID"))
                ToPreviewBag.Properties("UsersID").InitializeValues(row("UsersID"))
                ToPreviewBag.Properties("ElementsID").InitializeValues(row("ElementsID"))
                ToPreviewBag.Properties("ModuleDefID").InitializeValues(row("ModuleDefID"))
                ToPreviewBag.Properties("ModulesID").InitializeValues(row("ModulesID"))
                ToPreviewBag.Properties("ErrorDate").InitializeValues(row("ErrorDate"))
                ToPreviewBag.Properties("ErrorType").InitializeValues(row("ErrorType"))
                ToPreviewBag.Properties("ErrorTitle").InitializeValues(row("ErrorTitle"))
                ToPreviewBag.Properties("ErrorFilename").InitializeValues(row("ErrorFilename"))
                ToPreviewBag.Properties("ErrorTarget").InitializeValues(row("ErrorTarget"))
                ToPreviewBag.Properties("ErrorSource").InitializeValues(row("ErrorSource"))
                ToPreviewBag.Properties("StackTrace").InitializeValues(row("StackTrace"))
                ToPreviewBag.Properties("dllName").InitializeValues(row("dllName"))
                ToPreviewBag.Properties("dllMajor").InitializeValues(row("dllMajor"))
                ToPreviewBag.Properties("dllMinor").InitializeValues(row("dllMinor"))
                ToPreviewBag.Properties("dllRev").InitializeValues(row("dllRev"))
                ToPreviewBag.Properties("dllBuild").InitializeValues(row("dllBuild"))
                ToPreviewBag.Properties("articleGUID").InitializeValues(row("articleGUID"))
                ToPreviewBag.Properties("Resolved").InitializeValues(row("Resolved"))
                ToPreviewBag.Properties("Release").InitializeValues(row("Release"))
                ToPreviewBag.Properties("LastUpdated").InitializeValues(row("LastUpdated"))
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
    ''' Builds one read-only preview bag per table row and returns them in a Hashtable keyed by the
    ''' bags themselves. Each value is the row's id, or, when aHash has an entry under the id's
    ''' string form, that entry's value.
    ''' </summary>
    Function ToPreviewBags(ByRef dsFailures As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
        Dim result As New Hashtable
        ' A Nothing DataSet gives an empty Hashtable, not Nothing.
        If dsFailures Is Nothing Then Return result
        Try
            Dim dv As New DataView(dsFailures.Tables(TableIndex))
            Dim row As DataRowView
            Dim aBag As beldaVan.Core.Support.PropertyBag
            For Each row In dv
                ' A fresh bag is built for every row, so no two entries share a bag. If building
                ' fails partway, the method returns Nothing and the bags already made are dropped.
                If CreatePreviewBag(aBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                aBag.Properties("IDFailures").InitializeValues(row("IDFailures"))
                aBag.Properties("CreatedByUsersID").InitializeValues(row("CreatedByUsersID"))
                aBag.Properties("CreatedDate").InitializeValues(row("CreatedDate"))
                aBag.Properties("PortalID").InitializeValues(row("PortalID"))
                aBag.Properties("FailureType").InitializeValues(row("FailureType"))
                aBag.Properties("CustomersID").InitializeValues(row("CustomersID"))
                aBag.Properties("UsersID").InitializeValues(row("UsersID"))
                aBag.Properties("ElementsID").InitializeValues(row("ElementsID"))
                aBag.Properties("ModuleDefID").InitializeValues(row("ModuleDefID"))
                aBag.Properties("ModulesID").InitializeValues(row("ModulesID"))
                aBag.Properties("ErrorDate").InitializeValues(row("ErrorDate"))
                aBag.Properties("ErrorType").InitializeValues(row("ErrorType"))
                aBag.Properties("ErrorTitle").InitializeValues(row("ErrorTitle"))
                aBag.Properties("ErrorFilename").InitializeValues(row("ErrorFilename"))
                aBag.Properties("ErrorTarget").InitializeValues(row("ErrorTarget"))
                aBag.Properties("ErrorSource").InitializeValues(row("ErrorSource"))
                aBag.Properties("StackTrace").InitializeValues(row("StackTrace"))
                aBag.Properties("dllName").InitializeValues(row("dllName"))
                aBag.Properties("dllMajor").InitializeValues(row("dllMajor"))
                aBag.Properties("dllMinor").InitializeValues(row("dllMinor"))
                aBag.Properties("dllRev").InitializeValues(row("dllRev"))
                aBag.Properties("dllBuild").InitializeValues(row("dllBuild"))
                aBag.Properties("articleGUID").InitializeValues(row("articleGUID"))
                aBag.Properties("Resolved").InitializeValues(row("Resolved"))
                aBag.Properties("Release").InitializeValues(row("Release"))
                aBag.Properties("LastUpdated").InitializeValues(row("LastUpdated"))
                ' The lookup key is the id converted to a string. Example: a row with id 42 and an
                ' aHash entry under "42" stores that entry's value; with no such entry, or no
                ' aHash, it stores the id 42 itself.
                If (Not aHash Is Nothing) AndAlso aHash.ContainsKey(CStr(row("IDFailures"))) Then
                    result.Add(aBag, aHash(CStr(row("IDFailures"))).value)
                Else
                    result.Add(aBag, row("IDFailures"))
                End If

            Next

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' After an exception an empty Hashtable is returned and rows already added are
            ' discarded, so the caller sees the same result as for an empty table.
            Return New Hashtable
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Copies all 26 values out of a bag. With no target and CreateIfNothing False it writes this
    ''' object's backing fields silently; with a target, or with CreateIfNothing True, it writes the
    ''' target through its public setters. It returns False for a Nothing bag or a caught exception.
    ''' </summary>
    Overloads Function FromPropertyBag(ByRef pbFailures As beldaVan.Core.Support.PropertyBag, Optional ByRef objFailures As Failures = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
        If pbFailures Is Nothing Then Return False
        Dim result As Boolean = True
        Try
            ' With CreateIfNothing set and no target, a new Failures is created and handed back
            ' through the ByRef parameter, which also sends the copy into that new object instead
            ' of Me.
            If CreateIfNothing And objFailures Is Nothing Then objFailures = New Failures
            If objFailures Is Nothing Then

                ' Direct field writes, so no PropertyChange, dirty flag or Validate. The seven
                ' integer fields from CreatedByUsersID to ModulesID other than FailureType use
                ' RawValue.ToInt32; the rest cast Value with CType, which throws on a value that
                ' cannot convert and leaves earlier fields already changed.
                Me._IDFailures = CType(pbFailures.Properties("IDFailures").Value, Integer)
                Me._CreatedByUsersID = CType(pbFailures.Properties("CreatedByUsersID").RawValue.ToInt32, Integer)
                Me._CreatedDate = CType(pbFailures.Properties("CreatedDate").Value, Date)
                Me._PortalID = CType(pbFailures.Properties("PortalID").RawValue.ToInt32, Integer)
                Me._FailureType = CType(pbFailures.Properties("FailureType").Value, Integer)
                Me._CustomersID = CType(pbFailures.Properties("CustomersID").RawValue.ToInt32, Integer)
                Me._UsersID = CType(pbFailures.Properties("UsersID").RawValue.ToInt32, Integer)
                Me._ElementsID = CType(pbFailures.Properties("ElementsID").RawValue.ToInt32, Integer)
                Me._ModuleDefID = CType(pbFailures.Properties("ModuleDefID").RawValue.ToInt32, Integer)
                Me._ModulesID = CType(pbFailures.Properties("ModulesID").RawValue.ToInt32, Integer)
                Me._ErrorDate = CType(pbFailures.Properties("ErrorDate").Value, Date)
                Me._ErrorType = CType(pbFailures.Properties("ErrorType").Value, String)
                Me._ErrorTitle = CType(pbFailures.Properties("ErrorTitle").Value, String)
                Me._ErrorFilename = CType(pbFailures.Properties("ErrorFilename").Value, String)
                Me._ErrorTarget = CType(pbFailures.Properties("ErrorTarget").Value, String)
                Me._ErrorSource = CType(pbFailures.Properties("ErrorSource").Value, String)
                Me._StackTrace = CType(pbFailures.Properties("StackTrace").Value, String)
                Me._dllName = CType(pbFailures.Properties("dllName").Value, String)
                Me._dllMajor = CType(pbFailures.Properties("dllMajor").Value, Integer)
                Me._dllMinor = CType(pbFailures.Properties("dllMinor").Value, Integer)
                Me._dllRev = CType(pbFailures.Properties("dllRev").Value, Integer)
                Me._dllBuild = CType(pbFailures.Properties("dllBuild").Value, Integer)
                Me._articleGUID = CType(pbFailures.Properties("articleGUID").Value, String)
                Me._Resolved = CType(pbFailures.Properties("Resolved").Value, Integer)
                Me._Release = CType(pbFailures.Properties("Release").Value, Integer)
                Me._LastUpdated = CType(pbFailures.Properties("LastUpdated").Value, Date)
            Else

                ' Here each assignment goes through the target's setter, so every differing value
                ' raises PropertyChange, can be vetoed and marks the target dirty, while equal
                ' values are skipped. IDFailures passes through ID as its own setter does.
                objFailures.IDFailures = CType(pbFailures.Properties("IDFailures").Value, Integer)
                objFailures.CreatedByUsersID = CType(pbFailures.Properties("CreatedByUsersID").RawValue.ToInt32, Integer)
                objFailures.CreatedDate = CType(pbFailures.Properties("CreatedDate").Value, Date)
                objFailures.PortalID = CType(pbFailures.Properties("PortalID").RawValue.ToInt32, Integer)
                objFailures.FailureType = CType(pbFailures.Properties("FailureType").Value, Integer)
                objFailures.CustomersID = CType(pbFailures.Properties("CustomersID").RawValue.ToInt32, Integer)
                objFailures.UsersID = CType(pbFailures.Properties("UsersID").RawValue.ToInt32, Integer)
                objFailures.ElementsID = CType(pbFailures.Properties("ElementsID").RawValue.ToInt32, Integer)
                objFailures.ModuleDefID = CType(pbFailures.Properties("ModuleDefID").RawValue.ToInt32, Integer)
                objFailures.ModulesID = CType(pbFailures.Properties("ModulesID").RawValue.ToInt32, Integer)
                objFailures.ErrorDate = CType(pbFailures.Properties("ErrorDate").Value, Date)
                objFailures.ErrorType = CType(pbFailures.Properties("ErrorType").Value, String)
                objFailures.ErrorTitle = CType(pbFailures.Properties("ErrorTitle").Value, String)
                objFailures.ErrorFilename = CType(pbFailures.Properties("ErrorFilename").Value, String)
                objFailures.ErrorTarget = CType(pbFailures.Properties("ErrorTarget").Value, String)
                objFailures.ErrorSource = CType(pbFailures.Properties("ErrorSource").Value, String)
                objFailures.StackTrace = CType(pbFailures.Properties("StackTrace").Value, String)
                objFailures.dllName = CType(pbFailures.Properties("dllName").Value, String)
                objFailures.dllMajor = CType(pbFailures.Properties("dllMajor").Value, Integer)
                objFailures.dllMinor = CType(pbFailures.Properties("dllMinor").Value, Integer)
                objFailures.dllRev = CType(pbFailures.Properties("dllRev").Value, Integer)
                objFailures.dllBuild = CType(pbFailures.Properties("dllBuild").Value, Integer)
                objFailures.articleGUID = CType(pbFailures.Properties("articleGUID").Value, String)
                objFailures.Resolved = CType(pbFailures.Properties("Resolved").Value, Integer)
                objFailures.Release = CType(pbFailures.Properties("Release").Value, Integer)
                objFailures.LastUpdated = CType(pbFailures.Properties("LastUpdated").Value, Date)

            End If

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            result = False
        End Try

        Return result
    End Function
	''' <summary>
	''' Builds the editable bag layout: one spec per field, with title, category and description
	''' taken from the definition LoadProperties registers under the same name. The new bag is both
	''' assigned to the ByRef argument and returned; on an exception both become Nothing.
	''' </summary>
	Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
		Try
            pbBag = New beldaVan.Core.Support.PropertyBag

            Dim pbSpec As beldaVan.Core.Support.PropertySpec

            'IDFailures
            pbSpec = New beldaVan.Core.Support.PropertySpec("IDFailures", Me.Properties("IDFailures").Title, GetType(Integer), Me.Properties("IDFailures").Category, Me.Properties("IDFailures").Description)
            ' The id spec is the only one marked read-only in this layout.
            pbSpec.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            ' With no DefaultProperty argument, IDFailures becomes the default; DisplayProperty is
            ' stored as given, Nothing included.
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDFailures"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(pbSpec)

            'CreatedByUsersID
            pbSpec = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Me.Properties("CreatedByUsersID").Title, GetType(Integer), Me.Properties("CreatedByUsersID").Category, Me.Properties("CreatedByUsersID").Description)
            pbBag.Properties.Add(pbSpec)

            'CreatedDate
            pbSpec = New beldaVan.Core.Support.PropertySpec("CreatedDate", Me.Properties("CreatedDate").Title, GetType(Date), Me.Properties("CreatedDate").Category, Me.Properties("CreatedDate").Description)
            pbBag.Properties.Add(pbSpec)

            'PortalID
            pbSpec = New beldaVan.Core.Support.PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(Integer), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
            pbBag.Properties.Add(pbSpec)

            'FailureType
            pbSpec = New beldaVan.Core.Support.PropertySpec("FailureType", Me.Properties("FailureType").Title, GetType(Integer), Me.Properties("FailureType").Category, Me.Properties("FailureType").Description)
            pbBag.Properties.Add(pbSpec)

            'CustomersID
            pbSpec = New beldaVan.Core.Support.PropertySpec("CustomersID", Me.Properties("CustomersID").Title, GetType(Integer), Me.Properties("CustomersID").Category, Me.Properties("CustomersID").Description)
            pbBag.Properties.Add(pbSpec)

            'UsersID
            pbSpec = New beldaVan.Core.Support.PropertyUserSpec("UsersID", Me.Properties("UsersID").Title, GetType(Integer), Me.Properties("UsersID").Category, Me.Properties("UsersID").Description)
            pbBag.Properties.Add(pbSpec)

            'ElementsID
            pbSpec = New beldaVan.Core.Support.PropertySpec("ElementsID", Me.Properties("ElementsID").Title, GetType(Integer), Me.Properties("ElementsID").Category, Me.Properties("ElementsID").Description)
            pbBag.Properties.Add(pbSpec)

            'ModuleDefID
            pbSpec = New beldaVan.Core.Support.PropertySpec("ModuleDefID", Me.Properties("ModuleDefID").Title, GetType(Integer), Me.Properties("ModuleDefID").Category, Me.Properties("ModuleDefID").Description)
            pbBag.Properties.Add(pbSpec)

            'ModulesID
            pbSpec = New beldaVan.Core.Support.PropertySpec("ModulesID", Me.Properties("ModulesID").Title, GetType(Integer), Me.Properties("ModulesID").Category, Me.Properties("ModulesID").Description)
            pbBag.Properties.Add(pbSpec)

            'ErrorDate
            pbSpec = New beldaVan.Core.Support.PropertySpec("ErrorDate", Me.Properties("ErrorDate").Title, GetType(Date), Me.Properties("ErrorDate").Category, Me.Properties("ErrorDate").Description)
            pbBag.Properties.Add(pbSpec)

            'ErrorType
            pbSpec = New beldaVan.Core.Support.PropertyTextSpec("ErrorType", Me.Properties("ErrorType").Title, GetType(String), Me.Properties("ErrorType").Category, Me.Properties("ErrorType").Description, "", 100)
            pbBag.Properties.Add(pbSpec)

            'ErrorTitle
            pbSpec = New beldaVan.Core.Support.PropertyTextSpec("ErrorTitle", Me.Properties("ErrorTitle").Title, GetType(String), Me.Properties("ErrorTitle").Category, Me.Properties("ErrorTitle").Description, "", 500)
            pbBag.Properties.Add(pbSpec)

            'ErrorFilename
            pbSpec = New beldaVan.Core.Support.PropertyTextSpec("ErrorFilename", Me.Properties("ErrorFilename").Title, GetType(String), Me.Properties("ErrorFilename").Category, Me.Properties("ErrorFilename").Description, "", 500)
            pbBag.Properties.Add(pbSpec)

            'ErrorTarget
            pbSpec = New beldaVan.Core.Support.PropertyTextSpec("ErrorTarget", Me.Properties("ErrorTarget").Title, GetType(String), Me.Properties("ErrorTarget").Category, Me.Properties("ErrorTarget").Description, "", 100)
            pbBag.Properties.Add(pbSpec)

            'ErrorSource
            pbSpec = New beldaVan.Core.Support.PropertyTextSpec("ErrorSource", Me.Properties("ErrorSource").Title, GetType(String), Me.Properties("ErrorSource").Category, Me.Properties("ErrorSource").Description, "", 50)
            pbBag.Properties.Add(pbSpec)

            'StackTrace
            pbSpec = New beldaVan.Core.Support.PropertyTextSpec("StackTrace", Me.Properties("StackTrace").Title, GetType(String), Me.Properties("StackTrace").Category, Me.Properties("StackTrace").Description, "", 1073741823)
            pbBag.Properties.Add(pbSpec)

            'dllName
            pbSpec = New beldaVan.Core.Support.PropertyTextSpec("dllName", Me.Properties("dllName").Title, GetType(String), Me.Properties("dllName").Category, Me.Properties("dllName").Description, "", 255)
            pbBag.Properties.Add(pbSpec)

            'dllMajor
            pbSpec = New beldaVan.Core.Support.PropertySpec("dllMajor", Me.Properties("dllMajor").Title, GetType(Integer), Me.Properties("dllMajor").Category, Me.Properties("dllMajor").Description)
            pbBag.Properties.Add(pbSpec)

            'dllMinor
            pbSpec = New beldaVan.Core.Support.PropertySpec("dllMinor", Me.Properties("dllMinor").Title, GetType(Integer), Me.Properties("dllMinor").Category, Me.Properties("dllMinor").Description)
            pbBag.Properties.Add(pbSpec)

            'dllRev
            pbSpec = New beldaVan.Core.Support.PropertySpec("dllRev", Me.Properties("dllRev").Title, GetType(Integer), Me.Properties("dllRev").Category, Me.Properties("dllRev").Description)
            pbBag.Properties.Add(pbSpec)

            'dllBuild
            pbSpec = New beldaVan.Core.Support.PropertySpec("dllBuild", Me.Properties("dllBuild").Title, GetType(Integer), Me.Properties("dllBuild").Category, Me.Properties("dllBuild").Description)
            pbBag.Properties.Add(pbSpec)

            'articleGUID
            pbSpec = New beldaVan.Core.Support.PropertyTextSpec("articleGUID", Me.Properties("articleGUID").Title, GetType(String), Me.Properties("articleGUID").Category, Me.Properties("articleGUID").Description, "", 40)
            pbBag.Properties.Add(pbSpec)

            'Resolved
            pbSpec = New beldaVan.Core.Support.PropertySpec("Resolved", Me.Properties("Resolved").Title, GetType(Integer), Me.Properties("Resolved").Category, Me.Properties("Resolved").Description)
            pbBag.Properties.Add(pbSpec)

            'Release
            pbSpec = New beldaVan.Core.Support.PropertySpec("Release", Me.Properties("Release").Title, GetType(Integer), Me.Properties("Release").Category, Me.Properties("Release").Description)
            pbBag.Properties.Add(pbSpec)

            'LastUpdated
            pbSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(Date), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
            pbBag.Properties.Add(pbSpec)

  		Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Clearing the ByRef argument on failure is what lets callers detect failure by
            ' testing the return value for Nothing.
            pbBag = Nothing
		End Try
		Return pbBag
    End Function
    ''' <summary>
    ''' Uses the same fields, order, read-only id spec and default property rules as
    ''' CreatePropertyBag, but every string field becomes a PropertyRoleSpec constructed with True,
    ''' and the bag's IsReadOnly is set from the argument at the end.
    ''' </summary>
    Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Try
            pbBag = New beldaVan.Core.Support.PropertyBag

            Dim pbSpec As beldaVan.Core.Support.PropertySpec

            'IDFailures
            pbSpec = New beldaVan.Core.Support.PropertySpec("IDFailures", Me.Properties("IDFailures").Title, GetType(Integer), Me.Properties("IDFailures").Category, Me.Properties("IDFailures").Description)
            pbSpec.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDFailures"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(pbSpec)

            'CreatedByUsersID
            pbSpec = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Me.Properties("CreatedByUsersID").Title, GetType(Integer), Me.Properties("CreatedByUsersID").Category, Me.Properties("CreatedByUsersID").Description)
            pbBag.Properties.Add(pbSpec)

            'CreatedDate
            pbSpec = New beldaVan.Core.Support.PropertySpec("CreatedDate", Me.Properties("CreatedDate").Title, GetType(Date), Me.Properties("CreatedDate").Category, Me.Properties("CreatedDate").Description)
            pbBag.Properties.Add(pbSpec)

            'PortalID
            pbSpec = New beldaVan.Core.Support.PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(Integer), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
            pbBag.Properties.Add(pbSpec)

            'FailureType
            pbSpec = New beldaVan.Core.Support.PropertySpec("FailureType", Me.Properties("FailureType").Title, GetType(Integer), Me.Properties("FailureType").Category, Me.Properties("FailureType").Description)
            pbBag.Properties.Add(pbSpec)

            'CustomersID
            pbSpec = New beldaVan.Core.Support.PropertySpec("CustomersID", Me.Properties("CustomersID").Title, GetType(Integer), Me.Properties("CustomersID").Category, Me.Properties("CustomersID").Description)
            pbBag.Properties.Add(pbSpec)

            'UsersID
            pbSpec = New beldaVan.Core.Support.PropertyUserSpec("UsersID", Me.Properties("UsersID").Title, GetType(Integer), Me.Properties("UsersID").Category, Me.Properties("UsersID").Description)
            pbBag.Properties.Add(pbSpec)

            'ElementsID
            pbSpec = New beldaVan.Core.Support.PropertySpec("ElementsID", Me.Properties("ElementsID").Title, GetType(Integer), Me.Properties("ElementsID").Category, Me.Properties("ElementsID").Description)
            pbBag.Properties.Add(pbSpec)

            'ModuleDefID
            pbSpec = New beldaVan.Core.Support.PropertySpec("ModuleDefID", Me.Properties("ModuleDefID").Title, GetType(Integer), Me.Properties("ModuleDefID").Category, Me.Properties("ModuleDefID").Description)
            pbBag.Properties.Add(pbSpec)

            'ModulesID
            pbSpec = New beldaVan.Core.Support.PropertySpec("ModulesID", Me.Properties("ModulesID").Title, GetType(Integer), Me.Properties("ModulesID").Category, Me.Properties("ModulesID").Description)
            pbBag.Properties.Add(pbSpec)

            'ErrorDate
            pbSpec = New beldaVan.Core.Support.PropertySpec("ErrorDate", Me.Properties("ErrorDate").Title, GetType(Date), Me.Properties("ErrorDate").Category, Me.Properties("ErrorDate").Description)
            pbBag.Properties.Add(pbSpec)

            'ErrorType
            pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("ErrorType", Me.Properties("ErrorType").Title, GetType(String), Me.Properties("ErrorType").Category, Me.Properties("ErrorType").Description, True)
            pbBag.Properties.Add(pbSpec)

            'ErrorTitle
            pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("ErrorTitle", Me.Properties("ErrorTitle").Title, GetType(String), Me.Properties("ErrorTitle").Category, Me.Properties("ErrorTitle").Description, True)
            pbBag.Properties.Add(pbSpec)

            'ErrorFilename
            pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("ErrorFilename", Me.Properties("ErrorFilename").Title, GetType(String), Me.Properties("ErrorFilename").Category, Me.Properties("ErrorFilename").Description, True)
            pbBag.Properties.Add(pbSpec)

            'ErrorTarget
            pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("ErrorTarget", Me.Properties("ErrorTarget").Title, GetType(String), Me.Properties("ErrorTarget").Category, Me.Properties("ErrorTarget").Description, True)
            pbBag.Properties.Add(pbSpec)

            'ErrorSource
            pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("ErrorSource", Me.Properties("ErrorSource").Title, GetType(String), Me.Properties("ErrorSource").Category, Me.Properties("ErrorSource").Description, True)
            pbBag.Properties.Add(pbSpec)

            'StackTrace
            pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("StackTrace", Me.Properties("StackTrace").Title, GetType(String), Me.Properties("StackTrace").Category, Me.Properties("StackTrace").Description, True)
            pbBag.Properties.Add(pbSpec)

            'dllName
            pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("dllName", Me.Properties("dllName").Title, GetType(String), Me.Properties("dllName").Category, Me.Properties("dllName").Description, True)
            pbBag.Properties.Add(pbSpec)

            'dllMajor
            pbSpec = New beldaVan.Core.Support.PropertySpec("dllMajor", Me.Properties("dllMajor").Title, GetType(Integer), Me.Properties("dllMajor").Category, Me.Properties("dllMajor").Description)
            pbBag.Properties.Add(pbSpec)

            'dllMinor
            pbSpec = New beldaVan.Core.Support.PropertySpec("dllMinor", Me.Properties("dllMinor").Title, GetType(Integer), Me.Properties("dllMinor").Category, Me.Properties("dllMinor").Description)
            pbBag.Properties.Add(pbSpec)

            'dllRev
            pbSpec = New beldaVan.Core.Support.PropertySpec("dllRev", Me.Properties("dllRev").Title, GetType(Integer), Me.Properties("dllRev").Category, Me.Properties("dllRev").Description)
            pbBag.Properties.Add(pbSpec)

            'dllBuild
            pbSpec = New beldaVan.Core.Support.PropertySpec("dllBuild", Me.Properties("dllBuild").Title, GetType(Integer), Me.Properties("dllBuild").Category, Me.Properties("dllBuild").Description)
            pbBag.Properties.Add(pbSpec)

            'articleGUID
            pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("articleGUID", Me.Properties("articleGUID").Title, GetType(String), Me.Properties("articleGUID").Category, Me.Properties("articleGUID").Description, True)
            pbBag.Properties.Add(pbSpec)

            'Resolved
            pbSpec = New beldaVan.Core.Support.PropertySpec("Resolved", Me.Properties("Resolved").Title, GetType(Integer), Me.Properties("Resolved").Category, Me.Properties("Resolved").Description)
            pbBag.Properties.Add(pbSpec)

            'Release
            pbSpec = New beldaVan.Core.Support.PropertySpec("Release", Me.Properties("Release").Title, GetType(Integer), Me.Properties("Release").Category, Me.Properties("Release").Description)
            pbBag.Properties.Add(pbSpec)

            'LastUpdated
            pbSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(Date), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
            pbBag.Properties.Add(pbSpec)

            ' Applied only after all specs are added; if an exception happens earlier, the bag is
            ' discarded before this line runs.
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
    ''' <summary>
    ''' Registers a PropertyDefinition under each of the 26 field names. Both bag builders read
    ''' Title, Category and Description from these entries by name, so each name here must match a
    ''' spec name there and a column name in CreateDataset.
    ''' </summary>
    Protected Overrides Sub LoadProperties()
        Properties.Add("IDFailures", New beldaVan.Core.Support.PropertyDefinition("IDFailures"))
        Properties.Add("CreatedByUsersID", New beldaVan.Core.Support.PropertyDefinition("CreatedByUsersID"))
        Properties.Add("CreatedDate", New beldaVan.Core.Support.PropertyDefinition("CreatedDate"))
        Properties.Add("PortalID", New beldaVan.Core.Support.PropertyDefinition("PortalID"))
        Properties.Add("FailureType", New beldaVan.Core.Support.PropertyDefinition("FailureType"))
        Properties.Add("CustomersID", New beldaVan.Core.Support.PropertyDefinition("CustomersID"))
        Properties.Add("UsersID", New beldaVan.Core.Support.PropertyDefinition("UsersID"))
        Properties.Add("ElementsID", New beldaVan.Core.Support.PropertyDefinition("ElementsID"))
        Properties.Add("ModuleDefID", New beldaVan.Core.Support.PropertyDefinition("ModuleDefID"))
        Properties.Add("ModulesID", New beldaVan.Core.Support.PropertyDefinition("ModulesID"))
        Properties.Add("ErrorDate", New beldaVan.Core.Support.PropertyDefinition("ErrorDate"))
        Properties.Add("ErrorType", New beldaVan.Core.Support.PropertyDefinition("ErrorType"))
        Properties.Add("ErrorTitle", New beldaVan.Core.Support.PropertyDefinition("ErrorTitle"))
        Properties.Add("ErrorFilename", New beldaVan.Core.Support.PropertyDefinition("ErrorFilename"))
        Properties.Add("ErrorTarget", New beldaVan.Core.Support.PropertyDefinition("ErrorTarget"))
        Properties.Add("ErrorSource", New beldaVan.Core.Support.PropertyDefinition("ErrorSource"))
        Properties.Add("StackTrace", New beldaVan.Core.Support.PropertyDefinition("StackTrace"))
        Properties.Add("dllName", New beldaVan.Core.Support.PropertyDefinition("dllName"))
        Properties.Add("dllMajor", New beldaVan.Core.Support.PropertyDefinition("dllMajor"))
        Properties.Add("dllMinor", New beldaVan.Core.Support.PropertyDefinition("dllMinor"))
        Properties.Add("dllRev", New beldaVan.Core.Support.PropertyDefinition("dllRev"))
        Properties.Add("dllBuild", New beldaVan.Core.Support.PropertyDefinition("dllBuild"))
        Properties.Add("articleGUID", New beldaVan.Core.Support.PropertyDefinition("articleGUID"))
        Properties.Add("Resolved", New beldaVan.Core.Support.PropertyDefinition("Resolved"))
        Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))
        Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
    End Sub


#Region "IConvertible Members"

    ''' <summary>
    ''' TypeCode.Object tells callers of GetTypeCode that this is not one of the built-in primitive
    ''' types.
    ''' </summary>
    Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
        Return TypeCode.Object
    End Function

    ''' <summary>
    ''' True only for a positive id: id 7 gives True, while the default 0 of an unsaved object and
    ''' any negative id give False. The provider argument is ignored here and in every conversion
    ''' below.
    ''' </summary>
    Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
        If _IDFailures > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Convert.ToByte accepts only 0 to 255 and throws OverflowException otherwise, so an id of 300
    ''' fails here.
    ''' </summary>
    Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
        Return Convert.ToByte(_IDFailures)
    End Function

    ''' <summary>
    ''' Convert.ToChar accepts only 0 to 65535, returning the character with that code; id -1 or
    ''' 70000 throws OverflowException.
    ''' </summary>
    Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
        Return Convert.ToChar(_IDFailures)
    End Function

    ''' <summary>
    ''' The only conversion not based on the id: it returns LastUpdated, so Convert.ToDateTime on a
    ''' Failures yields its last-updated time.
    ''' </summary>
    Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
        Return _LastUpdated
    End Function

    ''' <summary>
    ''' Every Integer fits in a Decimal exactly, so this conversion cannot fail.
    ''' </summary>
    Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
        Return Convert.ToDecimal(_IDFailures)
    End Function

    ''' <summary>
    ''' Every Integer is exactly representable as a Double, so the id comes back unchanged in value.
    ''' </summary>
    Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
        Return Convert.ToDouble(_IDFailures)
    End Function

    ''' <summary>
    ''' Convert.ToInt16 throws OverflowException outside -32768 to 32767, for example for id 40000.
    ''' </summary>
    Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
        Return Convert.ToInt16(_IDFailures)
    End Function

    ''' <summary>
    ''' Returns the id unchanged; this is what Convert.ToInt32 yields when given a Failures.
    ''' </summary>
    Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
        Return _IDFailures
    End Function

    ''' <summary>
    ''' Widening conversion, so any id converts without loss.
    ''' </summary>
    Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
        Return Convert.ToInt64(_IDFailures)
    End Function

    ''' <summary>
    ''' Convert.ToSByte accepts only -128 to 127, so id 200 throws OverflowException.
    ''' </summary>
    Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
        Return Convert.ToSByte(_IDFailures)
    End Function

    ''' <summary>
    ''' Single keeps 24 bits of precision, so ids above 16,777,216 may come back as a neighbouring
    ''' value.
    ''' </summary>
    Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
        Return Convert.ToSingle(_IDFailures)
    End Function

    ''' <summary>
    ''' Returns the id as plain text, for id 42 the string "42", the same text as the parameterless
    ''' ToString.
    ''' </summary>
    Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
        Return Convert.ToString(_IDFailures)
    End Function

    ''' <summary>
    ''' Converts the id, not the object: for id 42, a String target gives "42", and a target type
    ''' that Int32 cannot convert to throws InvalidCastException.
    ''' </summary>
    Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
        Return Convert.ChangeType(_IDFailures, conversionType)
    End Function

    ''' <summary>
    ''' Any negative id throws OverflowException, and so does any id above 65535.
    ''' </summary>
    Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
        Return Convert.ToUInt16(_IDFailures)
    End Function

    ''' <summary>
    ''' Negative ids throw OverflowException; every non-negative Integer fits.
    ''' </summary>
    Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
        Return Convert.ToUInt32(_IDFailures)
    End Function

    ''' <summary>
    ''' Negative ids throw OverflowException; every non-negative Integer fits in a ULong.
    ''' </summary>
    Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
        Return Convert.ToUInt64(_IDFailures)
    End Function

#End Region


End Class
End Namespace
