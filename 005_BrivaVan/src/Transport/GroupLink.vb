' Holds one GroupLink record in typed fields and converts it to and from a single-table DataSet,
' PropertyBag objects for editing or read-only preview, and XML through its serializer attributes.
' Values come in through the constructors, Fill, the property setters, FromDataSet or
' FromPropertyBag, and go out through ToDataSet, ToPropertyBag, ToPreviewBag and ToPreviewBags.
' The same twenty names serve as DataSet columns, PropertyBag spec names, Properties keys filled
' by LoadProperties and XML attributes, so renaming a field means changing it in all of those
' places together. Both bag builders look up titles and categories in the Properties collection,
' so LoadProperties must have run before any bag is made. The IConvertible members convert the
' record id, except ToDateTime, which returns the last-updated time.
Option Explicit On 

Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Data
Imports System.Collections


Imports beldaVan.Cache
Imports beldaVan.Core.Support
Imports beldaVan.Core.Base

Namespace Transport
''' <summary>
''' The XmlRoot attribute names the element GroupLink, and every public property is written as an
''' XML attribute of it. ID is excluded with XmlIgnore, so the id is written once, under
''' IDGroupLink. Implementing IConvertible lets the Convert methods turn an instance into a number
''' or text derived from its id.
''' </summary>
<Serializable(), XmlRoot("GroupLink")> Public Class GroupLink
    Inherits beldaVan.Transport.Base
    Implements IConvertible

#Region "MappingInfo"

    ''' <summary>
    ''' Backing value for both ID and IDGroupLink, and the only field Equals and ToString read. It
    ''' starts at 0, which ToBoolean reports as False. Equals does not single out 0, so two new
    ''' unsaved GroupLink objects compare equal.
    ''' </summary>
    Private _IDGroupLink As Integer = 0
    Private _GroupID As Integer = 0
    Private _GroupType As Integer = 0
    Private _GroupItemID As Integer = 0
    Private _Sort As Integer = 0
    Private _Release As Integer = 0
    ''' <summary>
    ''' Taken from the local clock when the instance is constructed, so an object that is never
    ''' loaded reports its creation time here and through ToDateTime. DataSet, bag and Fill loads
    ''' overwrite it.
    ''' </summary>
    Private _LastUpdated As Date = Now
    ''' <summary>
    ''' The text fields start as empty strings, so a fresh object writes empty text, not Nothing,
    ''' into ToDataSet rows and bag values.
    ''' </summary>
    Private _ShortTitle As String = ""
    Private _Description As String = ""
    Private _gIcon As String = ""
    Private _gURL As String = ""
    Private _cssHighlight As String = ""
    Private _cssName As String = ""
    Private _cssDesc As String = ""
    Private _cssImage As String = ""
    ''' <summary>
    ''' Has no initializer and so starts False, the Boolean default.
    ''' </summary>
    Private _gInternal As Boolean
    Private _gTabID As Integer = 0
    Private _gElementsID As Integer = 0
    Private _gPortalID As Integer = 0
    Private _AppendVars As String = ""

#End Region

#Region "Validation"

    ''' <summary>
    ''' Sets the base _Valid flag. It runs at the end of every constructor, after Fill, and after
    ''' each setter change that is not cancelled. It does not run after FromDataSet's single-row
    ''' load or after FromPropertyBag's direct field load, so a check added here will not see values
    ''' that arrive by those two routes until some later setter call.
    ''' </summary>
    Public Overrides Sub Validate()
        ' Validate your properties here

        _Valid = True ' If things don't validate, set _Valid to False

    End Sub
    ''' <summary>
    ''' The string passed to the base constructor is the same text used as the DataSet table name
    ''' and the XML root. Field initializers run right after the base call, so Validate sees the
    ''' default values.
    ''' </summary>
    Public Sub New()
        MyBase.New("GroupLink")
        ' Initialize your defaults here
        Validate()
    End Sub

    ''' <summary>
    ''' Same as the parameterless constructor, but it stores the given cache manager in the base
    ''' Cache property before validating. The argument is ByRef, yet it is only read, so the
    ''' caller's variable still points at the same object.
    ''' </summary>
    Public Sub New(ByRef aCache As CacheManager)
        MyBase.New("GroupLink")
        ' Set the cache
        Cache = aCache
        ' Initialize your defaults
        Validate()
    End Sub

    ''' <summary>
    ''' Arguments follow the DataSet column order. Values go straight into the fields, so no
    ''' PropertyChange notification is raised and _IsDirty keeps whatever the base constructor gave
    ''' it.
    ''' </summary>
    Public Sub New(ByVal IDGroupLink As Integer, ByVal GroupID As Integer, ByVal GroupType As Integer, ByVal GroupItemID As Integer, ByVal Sort As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal ShortTitle As String, ByVal Description As String, ByVal gIcon As String, ByVal gURL As String, ByVal cssHighlight As String, ByVal cssName As String, ByVal cssDesc As String, ByVal cssImage As String, ByVal gInternal As Boolean, ByVal gTabID As Integer, ByVal gElementsID As Integer, ByVal gPortalID As Integer, ByVal AppendVars As String)
        MyBase.New("GroupLink")
        ' Set your values here

        _IDGroupLink = IDGroupLink
        _GroupID = GroupID
        _GroupType = GroupType
        _GroupItemID = GroupItemID
        _Sort = Sort
        _Release = Release
        _LastUpdated = LastUpdated
        _ShortTitle = ShortTitle
        _Description = Description
        _gIcon = gIcon
        _gURL = gURL
        _cssHighlight = cssHighlight
        _cssName = cssName
        _cssDesc = cssDesc
        _cssImage = cssImage
        _gInternal = gInternal
        _gTabID = gTabID
        _gElementsID = gElementsID
        _gPortalID = gPortalID
        _AppendVars = AppendVars

        ' Called once, after every field is assigned, so a future rule comparing two fields sees
        ' the complete record rather than a half-set one.
        Validate()
    End Sub

    ''' <summary>
    ''' Loads every field of an existing instance in one call, with the same argument order as the
    ''' full constructor; FromDataSet's array branch relies on it. The arguments are positional and
    ''' many share a type, so swapping two Integer or two String arguments still compiles and
    ''' silently stores values in the wrong fields.
    ''' </summary>
    Public Sub Fill(ByVal IDGroupLink As Integer, ByVal GroupID As Integer, ByVal GroupType As Integer, ByVal GroupItemID As Integer, ByVal Sort As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal ShortTitle As String, ByVal Description As String, ByVal gIcon As String, ByVal gURL As String, ByVal cssHighlight As String, ByVal cssName As String, ByVal cssDesc As String, ByVal cssImage As String, ByVal gInternal As Boolean, ByVal gTabID As Integer, ByVal gElementsID As Integer, ByVal gPortalID As Integer, ByVal AppendVars As String)
        ' Set your values here

        _IDGroupLink = IDGroupLink
        _GroupID = GroupID
        _GroupType = GroupType
        _GroupItemID = GroupItemID
        _Sort = Sort
        _Release = Release
        _LastUpdated = LastUpdated
        _ShortTitle = ShortTitle
        _Description = Description
        _gIcon = gIcon
        _gURL = gURL
        _cssHighlight = cssHighlight
        _cssName = cssName
        _cssDesc = cssDesc
        _cssImage = cssImage
        _gInternal = gInternal
        _gTabID = gTabID
        _gElementsID = gElementsID
        _gPortalID = gPortalID
        _AppendVars = AppendVars

        ' Validate runs, but _IsDirty is not touched. Fill therefore leaves a changed object
        ' marked dirty and an unchanged one clean, and it raises no PropertyChange for any field.
        Validate()
    End Sub

    ''' <summary>
    ''' Returns the id as text; for example, id 42 becomes "42". It is declared Overloads, not
    ''' Overrides, so it is chosen only when the call is made through a reference typed as
    ''' GroupLink. A call through an Object or base-class reference does not reach it.
    ''' </summary>
    Public Overloads Function ToString() As String
        Return _IDGroupLink.ToString()
    End Function
    ''' <summary>
    ''' Two instances are equal when both have exactly the same runtime type and the same
    ''' IDGroupLink. No other field is compared, so two records with id 7 and different titles are
    ''' equal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' GetType is compared exactly, so an instance of a class derived from GroupLink never
        ' equals a plain GroupLink, even with the same id. Nothing or any other type returns False
        ' before the cast below can fail.
        If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then
            Return False
        End If

        Return CType(obj, GroupLink).IDGroupLink = Me.IDGroupLink
    End Function


#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Overrides the base id so that base-class code can read and set the record id. It is hidden
    ''' from browsing and from XML, where IDGroupLink carries the value instead.
    ''' </summary>
    <BrowsableAttribute(False), XmlIgnore()> Public Overrides Property ID() As Integer
        Get
            Return _IDGroupLink
        End Get
        Set(ByVal Value As Integer)
            ' Assigning the current value returns at once: no PropertyChange is raised, _IsDirty
            ' is not set and Validate does not run.
            If Value <> _IDGroupLink Then
                Dim Cancel As Boolean = False
                ' The change is reported under the name IDGroupLink, not ID, so both properties
                ' produce the same notification. The new value is passed before the old one.
                PropertyChange(Me, "IDGroupLink", Value, _IDGroupLink, Cancel)
                ' If Cancel comes back True from PropertyChange, the field keeps its old value and
                ' the object is not marked dirty.
                If Not Cancel Then
                    _IsDirty = True
                    _IDGroupLink = Value
                    ' Validate runs after the field is stored, so it checks the new value rather
                    ' than the old one.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Forwards to ID, so setting either property goes through the same compare, notify, mark-dirty
    ''' and validate steps.
    ''' </summary>
    <XmlAttribute("IDGroupLink"), Description("The unique id assigned to the record")> Public Property IDGroupLink() As Integer
        Get
            Return _IDGroupLink
        End Get
        Set(ByVal Value As Integer)
            ID = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same guarded setter as ID: only a different value is reported to PropertyChange
    ''' under this property's name, and only when it is not cancelled is the record marked dirty,
    ''' the field stored and Validate run. The properties below repeat this pattern field by field.
    ''' FromPropertyBag fills this one from RawValue.ToInt32 rather than from Value.
    ''' </summary>
    <XmlAttribute("GroupID"), Description("")> Public Property GroupID() As Integer
        Get
            Return _GroupID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _GroupID Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "GroupID", Value, _GroupID, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _GroupID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' No range is enforced; any Integer is accepted. FromPropertyBag reads it from the bag's
    ''' Value, so the conversion to Integer happens at assignment.
    ''' </summary>
    <XmlAttribute("GroupType"), Description("")> Public Property GroupType() As Integer
        Get
            Return _GroupType
        End Get
        Set(ByVal Value As Integer)
            If Value <> _GroupType Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "GroupType", Value, _GroupType, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _GroupType = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like GroupID, FromPropertyBag fills this from RawValue.ToInt32.
    ''' </summary>
    <XmlAttribute("GroupItemID"), Description("")> Public Property GroupItemID() As Integer
        Get
            Return _GroupItemID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _GroupItemID Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "GroupItemID", Value, _GroupItemID, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _GroupItemID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' LoadProperties gives this property its own title, description and category, so bags show it
    ''' with those texts. The setter accepts any Integer, including negatives, and makes no
    ''' comparison with other records.
    ''' </summary>
    <XmlAttribute("Sort"), Description("")> Public Property Sort() As Integer
        Get
            Return _Sort
        End Get
        Set(ByVal Value As Integer)
            If Value <> _Sort Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "Sort", Value, _Sort, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _Sort = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like Sort, this has its own full definition in LoadProperties. Any Integer is accepted
    ''' without checking it against a set of allowed values.
    ''' </summary>
    <XmlAttribute("Release"), Description("")> Public Property Release() As Integer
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
    ''' Date comparison counts any difference in ticks, so a value one millisecond apart is a change
    ''' and marks the record dirty. ToDateTime returns this same field.
    ''' </summary>
    <XmlAttribute("LastUpdated"), Description("The last time the record was updated")> Public Property LastUpdated() As Date
        Get
            Return _LastUpdated
        End Get
        Set(ByVal Value As Date)
            If Value <> _LastUpdated Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "LastUpdated", Value, _LastUpdated, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _LastUpdated = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("ShortTitle"), Description("")> Public Property ShortTitle() As String
        Get
            Return _ShortTitle
        End Get
        Set(ByVal Value As String)
            ' In Visual Basic, = and <> treat a Nothing string as equal to "". Assigning Nothing
            ' to an empty title is therefore ignored, while assigning Nothing over existing text
            ' stores Nothing rather than "". The same holds for every String setter below.
            If Value <> _ShortTitle Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "ShortTitle", Value, _ShortTitle, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _ShortTitle = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The bag builders describe this field with PropertyHTMLSpec, unlike the other text fields,
    ''' which use PropertyTextSpec.
    ''' </summary>
    <XmlAttribute("Description"), Description("")> Public Property Description() As String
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

    <XmlAttribute("gIcon"), Description("")> Public Property gIcon() As String
        Get
            Return _gIcon
        End Get
        Set(ByVal Value As String)
            If Value <> _gIcon Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "gIcon", Value, _gIcon, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _gIcon = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as given; no URL syntax is checked here. AppendVars is held in its own field, not
    ''' joined into this one.
    ''' </summary>
    <XmlAttribute("gURL"), Description("")> Public Property gURL() As String
        Get
            Return _gURL
        End Get
        Set(ByVal Value As String)
            If Value <> _gURL Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "gURL", Value, _gURL, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _gURL = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike cssName, cssDesc and cssImage, which are registered in LoadProperties under their
    ''' names only, this field gets a full definition there.
    ''' </summary>
    <XmlAttribute("cssHighlight"), Description("")> Public Property cssHighlight() As String
        Get
            Return _cssHighlight
        End Get
        Set(ByVal Value As String)
            If Value <> _cssHighlight Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "cssHighlight", Value, _cssHighlight, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _cssHighlight = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("cssName"), Description("")> Public Property cssName() As String
        Get
            Return _cssName
        End Get
        Set(ByVal Value As String)
            If Value <> _cssName Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "cssName", Value, _cssName, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _cssName = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("cssDesc"), Description("")> Public Property cssDesc() As String
        Get
            Return _cssDesc
        End Get
        Set(ByVal Value As String)
            If Value <> _cssDesc Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "cssDesc", Value, _cssDesc, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _cssDesc = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("cssImage"), Description("")> Public Property cssImage() As String
        Get
            Return _cssImage
        End Get
        Set(ByVal Value As String)
            If Value <> _cssImage Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "cssImage", Value, _cssImage, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _cssImage = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' For a Boolean, the &lt;&gt; test means only a flip between True and False counts as a
    ''' change. FromPropertyBag assigns it from the bag's Value.
    ''' </summary>
    <XmlAttribute("gInternal"), Description("")> Public Property gInternal() As Boolean
        Get
            Return _gInternal
        End Get
        Set(ByVal Value As Boolean)
            If Value <> _gInternal Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "gInternal", Value, _gInternal, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _gInternal = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' This field, gElementsID and gPortalID are read in FromPropertyBag through RawValue.ToInt32,
    ''' like GroupID and GroupItemID.
    ''' </summary>
    <XmlAttribute("gTabID"), Description("")> Public Property gTabID() As Integer
        Get
            Return _gTabID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _gTabID Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "gTabID", Value, _gTabID, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _gTabID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("gElementsID"), Description("")> Public Property gElementsID() As Integer
        Get
            Return _gElementsID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _gElementsID Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "gElementsID", Value, _gElementsID, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _gElementsID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("gPortalID"), Description("")> Public Property gPortalID() As Integer
        Get
            Return _gPortalID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _gPortalID Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "gPortalID", Value, _gPortalID, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _gPortalID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The last field in every list. A new field after it needs a column in CreateDataset, a row
    ''' assignment in both ToDataSet branches, reads in FromDataSet and in each bag-filling method,
    ''' a spec in both bag builders, a LoadProperties entry, and new parameters on the constructor
    ''' and Fill.
    ''' </summary>
    <XmlAttribute("AppendVars"), Description("")> Public Property AppendVars() As String
        Get
            Return _AppendVars
        End Get
        Set(ByVal Value As String)
            If Value <> _AppendVars Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "AppendVars", Value, _AppendVars, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _AppendVars = Value
                    Validate()
                End If
            End If
        End Set
    End Property

#End Region

#Region "Serialization"

    ''' <summary>
    ''' Builds a fresh DataSet through CreateDataset and adds rows to it. With no array, one row
    ''' comes from this instance's fields; with an array, one row per element is read through the
    ''' properties. Returns Nothing if the schema cannot be built or any row fails; the failure is
    ''' published, not thrown.
    ''' </summary>
    Public Overloads Function ToDataSet(Optional ByRef objGroupLink() As GroupLink = Nothing) As DataSet
        Try
            Dim dsGroupLink As DataSet
            ' CreateDataset replaces dsGroupLink with a new DataSet. When it reports False, the
            ' method falls through to the final Return Nothing.
            If CreateDataset(dsGroupLink) Then
                Dim objItem As GroupLink
                Dim rowItem As DataRow

                ' With no array, the instance writes itself. An empty array of length 0 takes the
                ' other branch and yields a table with no rows.
                If objGroupLink Is Nothing Then
                    rowItem = dsGroupLink.Tables("GroupLink").NewRow

                    rowItem("IDGroupLink") = _IDGroupLink
                    rowItem("GroupID") = _GroupID
                    rowItem("GroupType") = _GroupType
                    rowItem("GroupItemID") = _GroupItemID
                    rowItem("Sort") = _Sort
                    rowItem("Release") = _Release
                    rowItem("LastUpdated") = _LastUpdated
                    rowItem("ShortTitle") = _ShortTitle
                    rowItem("Description") = _Description
                    rowItem("gIcon") = _gIcon
                    rowItem("gURL") = _gURL
                    rowItem("cssHighlight") = _cssHighlight
                    rowItem("cssName") = _cssName
                    rowItem("cssDesc") = _cssDesc
                    rowItem("cssImage") = _cssImage
                    rowItem("gInternal") = _gInternal
                    rowItem("gTabID") = _gTabID
                    rowItem("gElementsID") = _gElementsID
                    rowItem("gPortalID") = _gPortalID
                    rowItem("AppendVars") = _AppendVars
                    ' IDGroupLink is the table's primary key, so Rows.Add rejects a second row
                    ' with the same id. In the array branch, two elements with id 5 raise a
                    ' constraint error, and the whole call returns Nothing.
                    dsGroupLink.Tables("GroupLink").Rows.Add(rowItem)
                Else
                    ' An element that is Nothing causes a null reference on its first property
                    ' read, which also ends in Nothing.
                    For Each objItem In objGroupLink
                        rowItem = dsGroupLink.Tables("GroupLink").NewRow

                        ' The id is read through ID, which returns the same backing field as
                        ' IDGroupLink.
                        rowItem("IDGroupLink") = objItem.ID
                        rowItem("GroupID") = objItem.GroupID
                        rowItem("GroupType") = objItem.GroupType
                        rowItem("GroupItemID") = objItem.GroupItemID
                        rowItem("Sort") = objItem.Sort
                        rowItem("Release") = objItem.Release
                        rowItem("LastUpdated") = objItem.LastUpdated
                        rowItem("ShortTitle") = objItem.ShortTitle
                        rowItem("Description") = objItem.Description
                        rowItem("gIcon") = objItem.gIcon
                        rowItem("gURL") = objItem.gURL
                        rowItem("cssHighlight") = objItem.cssHighlight
                        rowItem("cssName") = objItem.cssName
                        rowItem("cssDesc") = objItem.cssDesc
                        rowItem("cssImage") = objItem.cssImage
                        rowItem("gInternal") = objItem.gInternal
                        rowItem("gTabID") = objItem.gTabID
                        rowItem("gElementsID") = objItem.gElementsID
                        rowItem("gPortalID") = objItem.gPortalID
                        rowItem("AppendVars") = objItem.AppendVars
                        dsGroupLink.Tables("GroupLink").Rows.Add(rowItem)
                    Next objItem
                End If
                ' The DataSet returned is new; changes made to it do not reach this instance or
                ' the array elements.
                Return dsGroupLink
            End If
        Catch e As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(e)
        End Try
        ' Reached when CreateDataset reports failure or when an exception was published above.
        Return Nothing
    End Function
    ''' <summary>
    ''' Reads rows from the table at TableIndex. Without an array, the first row is copied into this
    ''' instance's fields; with an array argument, the caller's array is replaced by one new
    ''' GroupLink per row. Returns False for a Nothing DataSet, an empty table or any failure, and
    ''' True otherwise.
    ''' </summary>
    Public Function FromDataSet(ByRef dsGroupLink As DataSet, Optional ByRef objGroupLink() As GroupLink = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
        ' A Nothing DataSet returns False before the Try, so nothing is published and objGroupLink
        ' is not changed.
        If dsGroupLink Is Nothing Then
            Return False
        Else
            Dim _return As Boolean = True
            Try
                ' A DataView built on the table with no sort or filter lists current rows in table
                ' order and skips deleted ones. An invalid TableIndex throws here and is caught
                ' below.
                Dim dvGroupLink As New DataView(dsGroupLink.Tables(TableIndex))

                If dvGroupLink.Count > 0 Then
                    Dim rowView As DataRowView
                    Dim intCount As Integer = 0

                    If objGroupLink Is Nothing Then
                        ' Only the first visible row is used; extra rows are ignored in this
                        ' branch.
                        rowView = dvGroupLink(0)

                        ' Each Object read from the row is converted implicitly to the field's
                        ' type, which compiles because Option Strict is not on. A DBNull in any
                        ' column fails the conversion, but the fields already assigned keep their
                        ' new values, so the instance can be left part-loaded while the method
                        ' returns False. No setter, notification, _IsDirty change or Validate call
                        ' happens in this branch.
                        _IDGroupLink = rowView("IDGroupLink")
                        _GroupID = rowView("GroupID")
                        _GroupType = rowView("GroupType")
                        _GroupItemID = rowView("GroupItemID")
                        _Sort = rowView("Sort")
                        _Release = rowView("Release")
                        _LastUpdated = rowView("LastUpdated")
                        _ShortTitle = rowView("ShortTitle")
                        _Description = rowView("Description")
                        _gIcon = rowView("gIcon")
                        _gURL = rowView("gURL")
                        _cssHighlight = rowView("cssHighlight")
                        _cssName = rowView("cssName")
                        _cssDesc = rowView("cssDesc")
                        _cssImage = rowView("cssImage")
                        _gInternal = rowView("gInternal")
                        _gTabID = rowView("gTabID")
                        _gElementsID = rowView("gElementsID")
                        _gPortalID = rowView("gPortalID")
                        _AppendVars = rowView("AppendVars")
                    Else
                        ' ReDim without Preserve discards the caller's old array and sizes the new
                        ' one to the row count; three rows give indices 0 to 2.
                        ReDim objGroupLink(dvGroupLink.Count - 1)

                        For Each rowView In dvGroupLink
                            ' Each element is a new instance made with the parameterless
                            ' constructor and then loaded through Fill, so it is validated and has
                            ' no cache set.
                            objGroupLink(intCount) = New GroupLink
                            objGroupLink(intCount).Fill(rowView("IDGroupLink"), rowView("GroupID"), rowView("GroupType"), rowView("GroupItemID"), rowView("Sort"), rowView("Release"), rowView("LastUpdated"), rowView("ShortTitle"), rowView("Description"), rowView("gIcon"), rowView("gURL"), rowView("cssHighlight"), rowView("cssName"), rowView("cssDesc"), rowView("cssImage"), rowView("gInternal"), rowView("gTabID"), rowView("gElementsID"), rowView("gPortalID"), rowView("AppendVars"))
                            intCount += 1
                        Next
                    End If
                Else
                    ' An empty table clears the caller's array reference as well as returning
                    ' False. This instance's fields are left unchanged.
                    objGroupLink = Nothing
                    _return = False
                End If
            Catch e As Exception
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(e)
                ' After a failure in the array branch, the caller's array may already be resized,
                ' with only the leading elements filled and the rest Nothing.
                _return = False
            End Try
            Return _return
        End If
    End Function

    ''' <summary>
    ''' Builds the empty one-table schema used by ToDataSet: a table named GroupLink with one typed
    ''' column per field, in field order, and IDGroupLink as the primary key. Returns True on
    ''' success. On failure, the exception is published and False is returned, and dsGroupLink may
    ''' be left holding a partly built DataSet.
    ''' </summary>
    Public Function CreateDataset(ByRef dsGroupLink As DataSet) As Boolean
        Dim _return As Boolean = True
        Try
            Dim colGroupLink As DataColumn
            Dim tblGroupLink As DataTable

            ' The caller's DataSet reference is always replaced, so a DataSet passed in is neither
            ' reused nor modified.
            dsGroupLink = New DataSet
            tblGroupLink = dsGroupLink.Tables.Add("GroupLink")

            ' The id column is the only one kept in a variable, because it becomes the key below.
            colGroupLink = tblGroupLink.Columns.Add("IDGroupLink", System.Type.GetType("System.Int32"))
            tblGroupLink.Columns.Add("GroupID", System.Type.GetType("System.Int32"))
            tblGroupLink.Columns.Add("GroupType", System.Type.GetType("System.Int32"))
            tblGroupLink.Columns.Add("GroupItemID", System.Type.GetType("System.Int32"))
            tblGroupLink.Columns.Add("Sort", System.Type.GetType("System.Int32"))
            tblGroupLink.Columns.Add("Release", System.Type.GetType("System.Int32"))
            tblGroupLink.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
            tblGroupLink.Columns.Add("ShortTitle", System.Type.GetType("System.String"))
            tblGroupLink.Columns.Add("Description", System.Type.GetType("System.String"))
            tblGroupLink.Columns.Add("gIcon", System.Type.GetType("System.String"))
            tblGroupLink.Columns.Add("gURL", System.Type.GetType("System.String"))
            tblGroupLink.Columns.Add("cssHighlight", System.Type.GetType("System.String"))
            tblGroupLink.Columns.Add("cssName", System.Type.GetType("System.String"))
            tblGroupLink.Columns.Add("cssDesc", System.Type.GetType("System.String"))
            tblGroupLink.Columns.Add("cssImage", System.Type.GetType("System.String"))
            tblGroupLink.Columns.Add("gInternal", System.Type.GetType("System.Boolean"))
            tblGroupLink.Columns.Add("gTabID", System.Type.GetType("System.Int32"))
            tblGroupLink.Columns.Add("gElementsID", System.Type.GetType("System.Int32"))
            tblGroupLink.Columns.Add("gPortalID", System.Type.GetType("System.Int32"))
            tblGroupLink.Columns.Add("AppendVars", System.Type.GetType("System.String"))

            ' Making the id the key is what makes ToDataSet reject duplicate ids, and it lets
            ' Rows.Find look up a row by id in the result.
            tblGroupLink.PrimaryKey = New DataColumn() {colGroupLink}
        Catch e As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(e)
            _return = False
        End Try
        Return _return
    End Function

    ''' <summary>
    ''' The bag is built by CreatePropertyBag and then filled by name, so each Item key must
    ''' match a spec added there. Values come from objGroupLink through its properties when it is
    ''' given, and otherwise from this instance's fields. Returns Nothing when the bag cannot be
    ''' built or a value fails.
    ''' </summary>
    Public Overloads Function ToPropertyBag(Optional ByRef objGroupLink As GroupLink = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Try
            Dim pbBag As PropertyBag
            ' CreatePropertyBag assigns pbBag through its ByRef parameter and also returns it.
            ' Testing the return for Nothing catches a failed build before any Item lookup.
            If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then
                Return Nothing
            End If

            ' When objGroupLink is passed, values are read through its property getters, and this
            ' instance is neither read nor changed.
            If objGroupLink Is Nothing Then
                pbBag.Properties.Item("IDGroupLink").InitializeValues(_IDGroupLink)
                pbBag.Properties.Item("GroupID").InitializeValues(_GroupID)
                pbBag.Properties.Item("GroupType").InitializeValues(_GroupType)
                pbBag.Properties.Item("GroupItemID").InitializeValues(_GroupItemID)
                pbBag.Properties.Item("Sort").InitializeValues(_Sort)
                pbBag.Properties.Item("Release").InitializeValues(_Release)
                pbBag.Properties.Item("LastUpdated").InitializeValues(_LastUpdated)
                pbBag.Properties.Item("ShortTitle").InitializeValues(_ShortTitle)
                pbBag.Properties.Item("Description").InitializeValues(_Description)
                pbBag.Properties.Item("gIcon").InitializeValues(_gIcon)
                pbBag.Properties.Item("gURL").InitializeValues(_gURL)
                pbBag.Properties.Item("cssHighlight").InitializeValues(_cssHighlight)
                pbBag.Properties.Item("cssName").InitializeValues(_cssName)
                pbBag.Properties.Item("cssDesc").InitializeValues(_cssDesc)
                pbBag.Properties.Item("cssImage").InitializeValues(_cssImage)
                pbBag.Properties.Item("gInternal").InitializeValues(_gInternal)
                pbBag.Properties.Item("gTabID").InitializeValues(_gTabID)
                pbBag.Properties.Item("gElementsID").InitializeValues(_gElementsID)
                pbBag.Properties.Item("gPortalID").InitializeValues(_gPortalID)
                pbBag.Properties.Item("AppendVars").InitializeValues(_AppendVars)
            Else
                ' Passing this instance itself as objGroupLink gives the same values as the first
                ' branch, since each getter returns its backing field.
                pbBag.Properties.Item("IDGroupLink").InitializeValues(objGroupLink.IDGroupLink)
                pbBag.Properties.Item("GroupID").InitializeValues(objGroupLink.GroupID)
                pbBag.Properties.Item("GroupType").InitializeValues(objGroupLink.GroupType)
                pbBag.Properties.Item("GroupItemID").InitializeValues(objGroupLink.GroupItemID)
                pbBag.Properties.Item("Sort").InitializeValues(objGroupLink.Sort)
                pbBag.Properties.Item("Release").InitializeValues(objGroupLink.Release)
                pbBag.Properties.Item("LastUpdated").InitializeValues(objGroupLink.LastUpdated)
                pbBag.Properties.Item("ShortTitle").InitializeValues(objGroupLink.ShortTitle)
                pbBag.Properties.Item("Description").InitializeValues(objGroupLink.Description)
                pbBag.Properties.Item("gIcon").InitializeValues(objGroupLink.gIcon)
                pbBag.Properties.Item("gURL").InitializeValues(objGroupLink.gURL)
                pbBag.Properties.Item("cssHighlight").InitializeValues(objGroupLink.cssHighlight)
                pbBag.Properties.Item("cssName").InitializeValues(objGroupLink.cssName)
                pbBag.Properties.Item("cssDesc").InitializeValues(objGroupLink.cssDesc)
                pbBag.Properties.Item("cssImage").InitializeValues(objGroupLink.cssImage)
                pbBag.Properties.Item("gInternal").InitializeValues(objGroupLink.gInternal)
                pbBag.Properties.Item("gTabID").InitializeValues(objGroupLink.gTabID)
                pbBag.Properties.Item("gElementsID").InitializeValues(objGroupLink.gElementsID)
                pbBag.Properties.Item("gPortalID").InitializeValues(objGroupLink.gPortalID)
                pbBag.Properties.Item("AppendVars").InitializeValues(objGroupLink.AppendVars)
            End If
            Return pbBag
        Catch e As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(e)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a bag from one row of a DataSet rather than from an object, using the same specs as
    ''' the first overload. A Nothing DataSet returns a bag from CreatePropertyBag with specs but no
    ''' values, ignoring DefaultProperty and DisplayProperty. If RowIndex is past the last row, the
    ''' bag also comes back without values; for example, with two rows, RowIndex 2 returns such a
    ''' bag.
    ''' </summary>
    Public Overloads Function ToPropertyBag(ByRef dsGroupLink As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        If dsGroupLink Is Nothing Then
            ' A literal Nothing is passed for the ByRef bag, so the result comes only from the
            ' return value. If the build fails, Nothing is returned.
            Return CreatePropertyBag(Nothing)
        Else
            Dim _return As Boolean = True
            Try
                Dim pbBag As PropertyBag
                If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If

                ' Rows are addressed through a DataView in table order, skipping deleted rows, so
                ' RowIndex counts only current rows.
                Dim dvGroupLink As New DataView(dsGroupLink.Tables(TableIndex))

                If dvGroupLink.Count > RowIndex Then
                    Dim rowView As DataRowView = dvGroupLink(RowIndex)

                    ' The column Objects are passed without conversion, so a DBNull in the row
                    ' reaches the bag unchanged.
                    pbBag.Properties.Item("IDGroupLink").InitializeValues(rowView("IDGroupLink"))
                    pbBag.Properties.Item("GroupID").InitializeValues(rowView("GroupID"))
                    pbBag.Properties.Item("GroupType").InitializeValues(rowView("GroupType"))
                    pbBag.Properties.Item("GroupItemID").InitializeValues(rowView("GroupItemID"))
                    pbBag.Properties.Item("Sort").InitializeValues(rowView("Sort"))
                    pbBag.Properties.Item("Release").InitializeValues(rowView("Release"))
                    pbBag.Properties.Item("LastUpdated").InitializeValues(rowView("LastUpdated"))
                    pbBag.Properties.Item("ShortTitle").InitializeValues(rowView("ShortTitle"))
                    pbBag.Properties.Item("Description").InitializeValues(rowView("Description"))
                    pbBag.Properties.Item("gIcon").InitializeValues(rowView("gIcon"))
                    pbBag.Properties.Item("gURL").InitializeValues(rowView("gURL"))
                    pbBag.Properties.Item("cssHighlight").InitializeValues(rowView("cssHighlight"))
                    pbBag.Properties.Item("cssName").InitializeValues(rowView("cssName"))
                    pbBag.Properties.Item("cssDesc").InitializeValues(rowView("cssDesc"))
                    pbBag.Properties.Item("cssImage").InitializeValues(rowView("cssImage"))
                    pbBag.Properties.Item("gInternal").InitializeValues(rowView("gInternal"))
                    pbBag.Properties.Item("gTabID").InitializeValues(rowView("gTabID"))
                    pbBag.Properties.Item("gElementsID").InitializeValues(rowView("gElementsID"))
                    pbBag.Properties.Item("gPortalID").InitializeValues(rowView("gPortalID"))
                    pbBag.Properties.Item("AppendVars").InitializeValues(rowView("AppendVars"))
                End If
                Return pbBag
            Catch e As Exception
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(e)
            End Try
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Follows the same steps as the DataSet overload of ToPropertyBag, but the bag comes from
    ''' CreatePreviewBag with IsReadOnly True. A Nothing DataSet still returns a bag from
    ''' CreatePropertyBag, which does not set IsReadOnly, so that result is not the preview kind.
    ''' </summary>
    Public Overloads Function ToPreviewBag(ByRef dsGroupLink As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        If dsGroupLink Is Nothing Then
            Return CreatePropertyBag(Nothing)
        Else
            Dim _return As Boolean = True
            Try
                Dim pbBag As PropertyBag
                If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If

                Dim dvGroupLink As New DataView(dsGroupLink.Tables(TableIndex))

                ' An out-of-range RowIndex returns the read-only bag without values, as in
                ' ToPropertyBag.
                If dvGroupLink.Count > RowIndex Then
                    Dim rowView As DataRowView = dvGroupLink(RowIndex)

                    pbBag.Properties.Item("IDGroupLink").InitializeValues(rowView("IDGroupLink"))
                    pbBag.Properties.Item("GroupID").InitializeValues(rowView("GroupID"))
                    pbBag.Properties.Item("GroupType").InitializeValues(rowView("GroupType"))
                    pbBag.Properties.Item("GroupItemID").InitializeValues(rowView("GroupItemID"))
                    pbBag.Properties.Item("Sort").InitializeValues(rowView("Sort"))
                    pbBag.Properties.Item("Release").InitializeValues(rowView("Release"))
                    pbBag.Properties.Item("LastUpdated").InitializeValues(rowView("LastUpdated"))
                    pbBag.Properties.Item("ShortTitle").InitializeValues(rowView("ShortTitle"))
                    pbBag.Properties.Item("Description").InitializeValues(rowView("Description"))
                    pbBag.Properties.Item("gIcon").InitializeValues(rowView("gIcon"))
                    pbBag.Properties.Item("gURL").InitializeValues(rowView("gURL"))
                    pbBag.Properties.Item("cssHighlight").InitializeValues(rowView("cssHighlight"))
                    pbBag.Properties.Item("cssName").InitializeValues(rowView("cssName"))
                    pbBag.Properties.Item("cssDesc").InitializeValues(rowView("cssDesc"))
                    pbBag.Properties.Item("cssImage").InitializeValues(rowView("cssImage"))
                    pbBag.Properties.Item("gInternal").InitializeValues(rowView("gInternal"))
                    pbBag.Properties.Item("gTabID").InitializeValues(rowView("gTabID"))
                    pbBag.Properties.Item("gElementsID").InitializeValues(rowView("gElementsID"))
                    pbBag.Properties.Item("gPortalID").InitializeValues(rowView("gPortalID"))
                    pbBag.Properties.Item("AppendVars").InitializeValues(rowView("AppendVars"))
                End If
                Return pbBag
            Catch e As Exception
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(e)
            End Try
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Makes one read-only preview bag per visible row and returns them in a Hashtable whose keys
    ''' are the bags themselves. Each value is taken from the aHash entry keyed by the row id as
    ''' text when aHash has one; otherwise it is the row id itself. A Nothing DataSet or an empty
    ''' table gives an empty Hashtable.
    ''' </summary>
    Public Function ToPreviewBags(ByRef dsGroupLink As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
        Dim _hashBags As New Hashtable
        If dsGroupLink Is Nothing Then
            Return _hashBags
        Else
            Try
                Dim pbBag As PropertyBag
                Dim dvGroupLink As New DataView(dsGroupLink.Tables(TableIndex))
                Dim rowView As DataRowView

                For Each rowView In dvGroupLink
                    ' A new bag is created for every row. If one cannot be built, the method
                    ' returns Nothing instead of an empty table, so callers must handle both
                    ' results.
                    If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
                        Return Nothing
                    End If

                    pbBag.Properties.Item("IDGroupLink").InitializeValues(rowView("IDGroupLink"))
                    pbBag.Properties.Item("GroupID").InitializeValues(rowView("GroupID"))
                    pbBag.Properties.Item("GroupType").InitializeValues(rowView("GroupType"))
                    pbBag.Properties.Item("GroupItemID").InitializeValues(rowView("GroupItemID"))
                    pbBag.Properties.Item("Sort").InitializeValues(rowView("Sort"))
                    pbBag.Properties.Item("Release").InitializeValues(rowView("Release"))
                    pbBag.Properties.Item("LastUpdated").InitializeValues(rowView("LastUpdated"))
                    pbBag.Properties.Item("ShortTitle").InitializeValues(rowView("ShortTitle"))
                    pbBag.Properties.Item("Description").InitializeValues(rowView("Description"))
                    pbBag.Properties.Item("gIcon").InitializeValues(rowView("gIcon"))
                    pbBag.Properties.Item("gURL").InitializeValues(rowView("gURL"))
                    pbBag.Properties.Item("cssHighlight").InitializeValues(rowView("cssHighlight"))
                    pbBag.Properties.Item("cssName").InitializeValues(rowView("cssName"))
                    pbBag.Properties.Item("cssDesc").InitializeValues(rowView("cssDesc"))
                    pbBag.Properties.Item("cssImage").InitializeValues(rowView("cssImage"))
                    pbBag.Properties.Item("gInternal").InitializeValues(rowView("gInternal"))
                    pbBag.Properties.Item("gTabID").InitializeValues(rowView("gTabID"))
                    pbBag.Properties.Item("gElementsID").InitializeValues(rowView("gElementsID"))
                    pbBag.Properties.Item("gPortalID").InitializeValues(rowView("gPortalID"))
                    pbBag.Properties.Item("AppendVars").InitializeValues(rowView("AppendVars"))

                    ' The id is turned into a string key with CStr, so a row with id 42 is looked
                    ' up as "42". Without aHash, every value falls back to the id.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(rowView("IDGroupLink"))) Then
                        ' The value stored is the value of the matching aHash entry, not the entry
                        ' itself.
                        _hashBags.Add(pbBag, aHash.Items(CStr(rowView("IDGroupLink"))).value)
                    Else
                        _hashBags.Add(pbBag, rowView("IDGroupLink"))
                    End If
                Next
                Return _hashBags
            Catch e As Exception
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(e)
                ' Any exception discards the bags gathered so far and returns an empty Hashtable.
                ' Apart from the published exception, a failure partway through then looks the
                ' same as a table with no rows.
                _hashBags = New Hashtable
            End Try
            Return _hashBags
        End If
    End Function

    ''' <summary>
    ''' Copies bag values back into a GroupLink. When objGroupLink is Nothing and CreateIfNothing is
    ''' False, this instance's fields are written directly. Otherwise the target's property setters
    ''' are used, so each changed value raises PropertyChange, marks that object dirty and runs
    ''' Validate, and a cancelled change keeps its old value. Returns False for a Nothing bag or any
    ''' failure.
    ''' </summary>
    Public Overloads Function FromPropertyBag(ByRef pbGroupLink As PropertyBag, Optional ByRef objGroupLink As GroupLink = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
        If pbGroupLink Is Nothing Then
            Return False
        Else
            Dim _return As Boolean = True
            Try
                ' With CreateIfNothing set, a new GroupLink is created and, because the parameter
                ' is ByRef, handed back to the caller through objGroupLink. This instance is then
                ' left unchanged.
                If CreateIfNothing And objGroupLink Is Nothing Then
                    objGroupLink = New GroupLink
                End If

                If objGroupLink Is Nothing Then
                    ' Field writes here bypass notification, _IsDirty and Validate, as in
                    ' FromDataSet's single-row branch. A conversion that fails partway leaves the
                    ' earlier fields updated.
                    _IDGroupLink = pbGroupLink.Properties.Item("IDGroupLink").Value
                    ' Five of the Integer fields are read through RawValue.ToInt32 and the rest
                    ' through Value, which is converted implicitly to the field type. Keep the
                    ' same kind of read for each field in both branches when editing these lists.
                    _GroupID = pbGroupLink.Properties.Item("GroupID").RawValue.ToInt32
                    _GroupType = pbGroupLink.Properties.Item("GroupType").Value
                    _GroupItemID = pbGroupLink.Properties.Item("GroupItemID").RawValue.ToInt32
                    _Sort = pbGroupLink.Properties.Item("Sort").Value
                    _Release = pbGroupLink.Properties.Item("Release").Value
                    _LastUpdated = pbGroupLink.Properties.Item("LastUpdated").Value
                    _ShortTitle = pbGroupLink.Properties.Item("ShortTitle").Value
                    _Description = pbGroupLink.Properties.Item("Description").Value
                    _gIcon = pbGroupLink.Properties.Item("gIcon").Value
                    _gURL = pbGroupLink.Properties.Item("gURL").Value
                    _cssHighlight = pbGroupLink.Properties.Item("cssHighlight").Value
                    _cssName = pbGroupLink.Properties.Item("cssName").Value
                    _cssDesc = pbGroupLink.Properties.Item("cssDesc").Value
                    _cssImage = pbGroupLink.Properties.Item("cssImage").Value
                    _gInternal = pbGroupLink.Properties.Item("gInternal").Value
                    _gTabID = pbGroupLink.Properties.Item("gTabID").RawValue.ToInt32
                    _gElementsID = pbGroupLink.Properties.Item("gElementsID").RawValue.ToInt32
                    _gPortalID = pbGroupLink.Properties.Item("gPortalID").RawValue.ToInt32
                    _AppendVars = pbGroupLink.Properties.Item("AppendVars").Value
                Else
                    ' The id goes through the IDGroupLink setter and so through ID, which reports
                    ' the change under IDGroupLink.
                    objGroupLink.IDGroupLink = pbGroupLink.Properties.Item("IDGroupLink").Value
                    objGroupLink.GroupID = pbGroupLink.Properties.Item("GroupID").RawValue.ToInt32
                    objGroupLink.GroupType = pbGroupLink.Properties.Item("GroupType").Value
                    objGroupLink.GroupItemID = pbGroupLink.Properties.Item("GroupItemID").RawValue.ToInt32
                    objGroupLink.Sort = pbGroupLink.Properties.Item("Sort").Value
                    objGroupLink.Release = pbGroupLink.Properties.Item("Release").Value
                    objGroupLink.LastUpdated = pbGroupLink.Properties.Item("LastUpdated").Value
                    objGroupLink.ShortTitle = pbGroupLink.Properties.Item("ShortTitle").Value
                    objGroupLink.Description = pbGroupLink.Properties.Item("Description").Value
                    objGroupLink.gIcon = pbGroupLink.Properties.Item("gIcon").Value
                    objGroupLink.gURL = pbGroupLink.Properties.Item("gURL").Value
                    objGroupLink.cssHighlight = pbGroupLink.Properties.Item("cssHighlight").Value
                    objGroupLink.cssName = pbGroupLink.Properties.Item("cssName").Value
                    objGroupLink.cssDesc = pbGroupLink.Properties.Item("cssDesc").Value
                    objGroupLink.cssImage = pbGroupLink.Properties.Item("cssImage").Value
                    objGroupLink.gInternal = pbGroupLink.Properties.Item("gInternal").Value
                    objGroupLink.gTabID = pbGroupLink.Properties.Item("gTabID").RawValue.ToInt32
                    objGroupLink.gElementsID = pbGroupLink.Properties.Item("gElementsID").RawValue.ToInt32
                    objGroupLink.gPortalID = pbGroupLink.Properties.Item("gPortalID").RawValue.ToInt32
                    objGroupLink.AppendVars = pbGroupLink.Properties.Item("AppendVars").Value
                End If
            Catch e As Exception
                ' After a failure, the values set before the failing property stay in place on
                ' whichever object was being filled.
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(e)
                _return = False
            End Try
            Return _return
        End If
    End Function

    ''' <summary>
    ''' Creates a new bag with one spec per field, in field order, and assigns it to pbBag as well
    ''' as returning it. Titles, categories and descriptions come from the Properties collection
    ''' filled by LoadProperties. On any failure the exception is published, and both pbBag and the
    ''' return value are Nothing.
    ''' </summary>
    Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Try
            pbBag = New PropertyBag()
            Dim prop As PropertySpec

            ' Properties is indexed by the same names LoadProperties adds. A name missing there
            ' fails this lookup, and the whole bag is discarded by the catch below.
            prop = New PropertySpec("IDGroupLink", Properties("IDGroupLink").Title, GetType(Integer), Properties("IDGroupLink").Category, Properties("IDGroupLink").Description)
            ' The id spec alone is flagged read-only. FromPropertyBag still copies the id value
            ' back from the bag.
            prop.IsReadOnly = True

            ' DisplayProperty is copied even when it is Nothing, while DefaultProperty falls back
            ' to IDGroupLink. Passing Nothing for both gives a bag whose default is the id and
            ' whose display property is Nothing.
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDGroupLink"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(prop)

            prop = New PropertySpec("GroupID", Properties("GroupID").Title, GetType(Integer), Properties("GroupID").Category, Properties("GroupID").Description)
            pbBag.Properties.Add(prop)

            prop = New PropertySpec("GroupType", Properties("GroupType").Title, GetType(Integer), Properties("GroupType").Category, Properties("GroupType").Description)
            pbBag.Properties.Add(prop)

            prop = New PropertySpec("GroupItemID", Properties("GroupItemID").Title, GetType(Integer), Properties("GroupItemID").Category, Properties("GroupItemID").Description)
            pbBag.Properties.Add(prop)

            prop = New PropertySpec("Sort", Properties("Sort").Title, GetType(Integer), Properties("Sort").Category, Properties("Sort").Description)
            pbBag.Properties.Add(prop)

            prop = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(prop)

            prop = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(prop)

            ' Text fields use PropertyTextSpec with a trailing True argument; Description alone
            ' uses PropertyHTMLSpec. CreatePreviewBag repeats this list, so a change to a spec
            ' here needs the same change there.
            prop = New PropertyTextSpec("ShortTitle", Properties("ShortTitle").Title, GetType(String), Properties("ShortTitle").Category, Properties("ShortTitle").Description, True)
            pbBag.Properties.Add(prop)

            prop = New PropertyHTMLSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, True)
            pbBag.Properties.Add(prop)

            prop = New PropertyTextSpec("gIcon", Properties("gIcon").Title, GetType(String), Properties("gIcon").Category, Properties("gIcon").Description, True)
            pbBag.Properties.Add(prop)

            prop = New PropertyTextSpec("gURL", Properties("gURL").Title, GetType(String), Properties("gURL").Category, Properties("gURL").Description, True)
            pbBag.Properties.Add(prop)

            prop = New PropertyTextSpec("cssHighlight", Properties("cssHighlight").Title, GetType(String), Properties("cssHighlight").Category, Properties("cssHighlight").Description, True)
            pbBag.Properties.Add(prop)

            prop = New PropertyTextSpec("cssName", Properties("cssName").Title, GetType(String), Properties("cssName").Category, Properties("cssName").Description, True)
            pbBag.Properties.Add(prop)

            prop = New PropertyTextSpec("cssDesc", Properties("cssDesc").Title, GetType(String), Properties("cssDesc").Category, Properties("cssDesc").Description, True)
            pbBag.Properties.Add(prop)

            prop = New PropertyTextSpec("cssImage", Properties("cssImage").Title, GetType(String), Properties("cssImage").Category, Properties("cssImage").Description, True)
            pbBag.Properties.Add(prop)

            prop = New PropertySpec("gInternal", Properties("gInternal").Title, GetType(Boolean), Properties("gInternal").Category, Properties("gInternal").Description)
            pbBag.Properties.Add(prop)

            prop = New PropertySpec("gTabID", Properties("gTabID").Title, GetType(Integer), Properties("gTabID").Category, Properties("gTabID").Description)
            pbBag.Properties.Add(prop)

            prop = New PropertySpec("gElementsID", Properties("gElementsID").Title, GetType(Integer), Properties("gElementsID").Category, Properties("gElementsID").Description)
            pbBag.Properties.Add(prop)

            prop = New PropertySpec("gPortalID", Properties("gPortalID").Title, GetType(Integer), Properties("gPortalID").Category, Properties("gPortalID").Description)
            pbBag.Properties.Add(prop)

            prop = New PropertyTextSpec("AppendVars", Properties("AppendVars").Title, GetType(String), Properties("AppendVars").Category, Properties("AppendVars").Description, True)
            pbBag.Properties.Add(prop)

        Catch e As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(e)
            ' Setting pbBag to Nothing also clears the caller's variable through ByRef, so callers
            ' are not left holding a partly built bag.
            pbBag = Nothing
        End Try
        Return pbBag
    End Function

    ''' <summary>
    ''' Builds the same specs in the same order as CreatePropertyBag, then sets the bag's IsReadOnly
    ''' flag, which is True unless the caller passes False. ToPreviewBag and ToPreviewBags always
    ''' pass True.
    ''' </summary>
    Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Try
            pbBag = New PropertyBag()
            Dim prop As PropertySpec

            prop = New PropertySpec("IDGroupLink", Properties("IDGroupLink").Title, GetType(Integer), Properties("IDGroupLink").Category, Properties("IDGroupLink").Description)
            prop.IsReadOnly = True

            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDGroupLink"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(prop)

            prop = New PropertySpec("GroupID", Properties("GroupID").Title, GetType(Integer), Properties("GroupID").Category, Properties("GroupID").Description)
            pbBag.Properties.Add(prop)

            prop = New PropertySpec("GroupType", Properties("GroupType").Title, GetType(Integer), Properties("GroupType").Category, Properties("GroupType").Description)
            pbBag.Properties.Add(prop)

            prop = New PropertySpec("GroupItemID", Properties("GroupItemID").Title, GetType(Integer), Properties("GroupItemID").Category, Properties("GroupItemID").Description)
            pbBag.Properties.Add(prop)

            prop = New PropertySpec("Sort", Properties("Sort").Title, GetType(Integer), Properties("Sort").Category, Properties("Sort").Description)
            pbBag.Properties.Add(prop)

            prop = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(prop)

            prop = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(prop)

            prop = New PropertyTextSpec("ShortTitle", Properties("ShortTitle").Title, GetType(String), Properties("ShortTitle").Category, Properties("ShortTitle").Description, True)
            pbBag.Properties.Add(prop)

            prop = New PropertyHTMLSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, True)
            pbBag.Properties.Add(prop)

            prop = New PropertyTextSpec("gIcon", Properties("gIcon").Title, GetType(String), Properties("gIcon").Category, Properties("gIcon").Description, True)
            pbBag.Properties.Add(prop)

            prop = New PropertyTextSpec("gURL", Properties("gURL").Title, GetType(String), Properties("gURL").Category, Properties("gURL").Description, True)
            pbBag.Properties.Add(prop)

            prop = New PropertyTextSpec("cssHighlight", Properties("cssHighlight").Title, GetType(String), Properties("cssHighlight").Category, Properties("cssHighlight").Description, True)
            pbBag.Properties.Add(prop)

            prop = New PropertyTextSpec("cssName", Properties("cssName").Title, GetType(String), Properties("cssName").Category, Properties("cssName").Description, True)
            pbBag.Properties.Add(prop)

            prop = New PropertyTextSpec("cssDesc", Properties("cssDesc").Title, GetType(String), Properties("cssDesc").Category, Properties("cssDesc").Description, True)
            pbBag.Properties.Add(prop)

            prop = New PropertyTextSpec("cssImage", Properties("cssImage").Title, GetType(String), Properties("cssImage").Category, Properties("cssImage").Description, True)
            pbBag.Properties.Add(prop)

            prop = New PropertySpec("gInternal", Properties("gInternal").Title, GetType(Boolean), Properties("gInternal").Category, Properties("gInternal").Description)
            pbBag.Properties.Add(prop)

            prop = New PropertySpec("gTabID", Properties("gTabID").Title, GetType(Integer), Properties("gTabID").Category, Properties("gTabID").Description)
            pbBag.Properties.Add(prop)

            prop = New PropertySpec("gElementsID", Properties("gElementsID").Title, GetType(Integer), Properties("gElementsID").Category, Properties("gElementsID").Description)
            pbBag.Properties.Add(prop)

            prop = New PropertySpec("gPortalID", Properties("gPortalID").Title, GetType(Integer), Properties("gPortalID").Category, Properties("gPortalID").Description)
            pbBag.Properties.Add(prop)

            prop = New PropertyTextSpec("AppendVars", Properties("AppendVars").Title, GetType(String), Properties("AppendVars").Category, Properties("AppendVars").Description, True)
            pbBag.Properties.Add(prop)

            ' The flag is set only after every spec is added. An exception during the build skips
            ' it, and the catch returns Nothing instead.
            pbBag.IsReadOnly = IsReadOnly
        Catch e As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(e)
            pbBag = Nothing
        End Try
        Return pbBag
    End Function

#End Region

#Region "Load Properties"

    ''' <summary>
    ''' Registers a definition for each of the twenty field names in the base Properties collection.
    ''' Both bag builders read Title, Category and Description from these entries by name.
    ''' </summary>
    Protected Overrides Sub LoadProperties()
        Properties.Add("IDGroupLink", New PropertyDefinition("IDGroupLink"))
        Properties.Add("GroupID", New PropertyDefinition("GroupID"))
        Properties.Add("GroupType", New PropertyDefinition("GroupType"))
        Properties.Add("GroupItemID", New PropertyDefinition("GroupItemID"))
        ' Six entries, this one included, pass three extra strings after the name; the others pass
        ' the name alone and take whatever the one-argument PropertyDefinition constructor
        ' supplies.
        Properties.Add("Sort", New PropertyDefinition("Sort", "Sort Order", "The placement compared to other items in this folder", "General Information"))
        Properties.Add("Release", New PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
        Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
        Properties.Add("ShortTitle", New PropertyDefinition("ShortTitle"))
        Properties.Add("Description", New PropertyDefinition("Description", "Description", "The description to be displayed for certain lists", "Display Information"))
        Properties.Add("gIcon", New PropertyDefinition("gIcon"))
        Properties.Add("gURL", New PropertyDefinition("gURL"))
        Properties.Add("cssHighlight", New PropertyDefinition("cssHighlight", "CSS Highlighting", "The css to apply for rollover", "Display Information"))
        Properties.Add("cssName", New PropertyDefinition("cssName"))
        Properties.Add("cssDesc", New PropertyDefinition("cssDesc"))
        Properties.Add("cssImage", New PropertyDefinition("cssImage"))
        Properties.Add("gInternal", New PropertyDefinition("gInternal"))
        Properties.Add("gTabID", New PropertyDefinition("gTabID"))
        Properties.Add("gElementsID", New PropertyDefinition("gElementsID"))
        Properties.Add("gPortalID", New PropertyDefinition("gPortalID"))
        ' A new field needs an entry here before either bag builder can describe it.
        Properties.Add("AppendVars", New PropertyDefinition("AppendVars", "Append Variables", "The variables to append to the link", "Link Information"))

    End Sub

#End Region

#Region "Implementation of IConvertible"

    ''' <summary>
    ''' Reports TypeCode.Object even though the conversions below work from the Integer id, so code
    ''' that branches on the type code treats a GroupLink as a general object rather than a number.
    ''' </summary>
    Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
        Return TypeCode.Object
    End Function
    ''' <summary>
    ''' Returns True only for an id above zero: id 5 gives True, while 0 or any negative id gives
    ''' False. The format provider is ignored here and in every other conversion.
    ''' </summary>
    Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
        ' Set the return value if the object can be converted
        ' otherwise
        Return (_IDGroupLink > 0)
    End Function
    ''' <summary>
    ''' Convert.ToByte throws OverflowException outside 0 to 255, so id 300 or -1 cannot be
    ''' converted this way.
    ''' </summary>
    Public Function ToByte(ByVal provider As System.IFormatProvider) As System.Byte Implements System.IConvertible.ToByte
        Return System.Convert.ToByte(_IDGroupLink)
    End Function
    Public Function ToChar(ByVal provider As System.IFormatProvider) As System.Char Implements System.IConvertible.ToChar
        ' Convert.ToChar treats the id as a character code and throws OverflowException for a
        ' negative id or one above 65535.
        Return System.Convert.ToChar(_IDGroupLink)
    End Function
    ''' <summary>
    ''' The only conversion that does not use the id; it returns the last-updated time unchanged.
    ''' </summary>
    Public Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime
        Return _LastUpdated
    End Function
    Public Function ToDecimal(ByVal provider As System.IFormatProvider) As System.Decimal Implements System.IConvertible.ToDecimal
        Return System.Convert.ToDecimal(_IDGroupLink)
    End Function
    Public Function ToDouble(ByVal provider As System.IFormatProvider) As System.Double Implements System.IConvertible.ToDouble
        Return System.Convert.ToDouble(_IDGroupLink)
    End Function
    Public Function ToInt16(ByVal provider As System.IFormatProvider) As System.Int16 Implements System.IConvertible.ToInt16
        ' Convert.ToInt16 accepts -32768 to 32767; id 40000 overflows.
        Return System.Convert.ToInt16(_IDGroupLink)
    End Function
    Public Function ToInt32(ByVal provider As System.IFormatProvider) As System.Int32 Implements System.IConvertible.ToInt32
        ' Returns the id without conversion, so it cannot fail.
        Return _IDGroupLink
    End Function
    Public Function ToInt64(ByVal provider As System.IFormatProvider) As System.Int64 Implements System.IConvertible.ToInt64
        Return System.Convert.ToInt64(_IDGroupLink)
    End Function
    Public Function ToSByte(ByVal provider As System.IFormatProvider) As System.SByte Implements System.IConvertible.ToSByte
        ' Convert.ToSByte accepts only -128 to 127; id 200 overflows.
        Return System.Convert.ToSByte(_IDGroupLink)
    End Function
    Public Function ToSingle(ByVal provider As System.IFormatProvider) As System.Single Implements System.IConvertible.ToSingle
        Return System.Convert.ToSingle(_IDGroupLink)
    End Function
    Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As System.String Implements System.IConvertible.ToString
        ' Gives the same text as the parameterless ToString; the provider is not used.
        Return System.Convert.ToString(_IDGroupLink)
    End Function

    ''' <summary>
    ''' Convert.ChangeType converts the Integer id, not the object. Asking for String gives "42" for
    ''' id 42, while a target the Integer type cannot convert to, such as DateTime, throws
    ''' InvalidCastException.
    ''' </summary>
    Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
        Return System.Convert.ChangeType(_IDGroupLink, conversionType)
    End Function

    ''' <summary>
    ''' A negative id throws OverflowException here and in ToUInt32 and ToUInt64; id 70000 also
    ''' overflows UInt16.
    ''' </summary>
    Public Function ToUInt16(ByVal provider As System.IFormatProvider) As System.UInt16 Implements System.IConvertible.ToUInt16
        Return System.Convert.ToUInt16(_IDGroupLink)
    End Function

    Public Function ToUInt32(ByVal provider As System.IFormatProvider) As System.UInt32 Implements System.IConvertible.ToUInt32
        Return System.Convert.ToUInt32(_IDGroupLink)
    End Function

    Public Function ToUInt64(ByVal provider As System.IFormatProvider) As System.UInt64 Implements System.IConvertible.ToUInt64
        Return System.Convert.ToUInt64(_IDGroupLink)
    End Function

#End Region

End Class


End Namespace
