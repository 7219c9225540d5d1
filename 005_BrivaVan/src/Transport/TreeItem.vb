' Holds one tree node record in twenty-four private fields and moves it between typed properties,
' rows of a DataSet table named "TreeItem", PropertyBag objects for editing or read-only preview,
' and IConvertible conversions built on the record ID. Data enters through the constructors, Fill,
' FromDataSet or FromPropertyBag, and leaves through ToDataSet and the bag builders. Property
' setters send each real change through the base PropertyChange call and mark the object dirty,
' while Fill and the bulk loaders write the fields directly. Column names in CreateDataset, spec
' names in the bag builders and keys in LoadProperties are the same strings, so they must change
' together.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport
''' <summary>
''' XmlRoot names the element TreeItem, and every public property except ID carries XmlAttribute. An
''' XmlSerializer therefore writes the record as one element whose values are all attributes. ID is
''' left out by XmlIgnore because IDTreeItem already carries the same value.
''' </summary>
<Serializable(), XmlRoot("TreeItem")> _
Public Class TreeItem
    Inherits beldaVan.Transport.Base
    Implements IConvertible

#Region "Accessors"

    ''' <summary>
    ''' Single store for both ID and IDTreeItem. Equals, both ToString members, ToBoolean, ToType
    ''' and every numeric IConvertible member read it, so two items holding the same value here
    ''' compare equal and convert alike.
    ''' </summary>
    Private _IDTreeItem As Integer = 0
    ''' <summary>
    ''' The string fields start as "" rather than Nothing. VB's &lt;&gt; treats Nothing and "" as
    ''' equal, so assigning Nothing to a string property that still holds "" counts as no change:
    ''' PropertyChange is not called and the object does not become dirty.
    ''' </summary>
    Private _NodeName As String = ""
    Private _StartItemID As Integer = 0
    Private _ParentItemID As Integer = 0
    Private _SortOrder As Integer = 0
    Private _PortalID As Integer = 0
    Private _Release As Integer = 0
    ''' <summary>
    ''' Now is evaluated each time an instance is constructed, so a new TreeItem carries its
    ''' creation time until a setter, Fill or a loader replaces it. ToDateTime returns this value.
    ''' </summary>
    Private _LastUpdated As Date = Now
    Private _NodeIcon As String = ""
    Private _NodeClose As String = ""
    Private _NodeOpen As String = ""
    Private _Filter As Integer = 0
    Private _NodeURL As String = ""
    Private _AppendVars As String = ""
    Private _NodeType As Integer = 0
    Private _NodeItemID As Integer = 0
    Private _Selected As Integer = 0
    ''' <summary>
    ''' Has no initializer, so a new item starts with Internal set to False, the Boolean default.
    ''' </summary>
    Private _Internal As Boolean
    Private _tabid As Integer = 0
    Private _elid As Integer = 0
    Private _NodePortalID As Integer = 0
    Private _EnableCounts As Integer = 0
    Private _spCountType As String = ""
    Private _AuthorizedRoles As String = ""

    ''' <summary>
    ''' Sets _Valid to True unconditionally, so every TreeItem reports valid whatever its values.
    ''' The constructors, Fill and each property setter call it after changing data, so a rule added
    ''' here would run on those paths. The direct field loads in FromDataSet and in
    ''' FromPropertyBag's own-instance branch do not call it.
    ''' </summary>
    Public Overrides Sub Validate()
        _Valid = True
    End Sub

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Passes the object name "TreeItem" to the base class and leaves every field at its initial
    ''' value. The ID is therefore 0 and the strings are "".
    ''' </summary>
    Public Sub New()
        MyBase.New( _
            "TreeItem")       ' Object Name
        Validate()
    End Sub

    ''' <summary>
    ''' Works like the parameterless constructor but also hands the cache manager to the base Cache
    ''' property before validating. aCache is only read, so the caller's variable stays as it was
    ''' despite ByRef.
    ''' </summary>
    Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
        MyBase.New( _
            "TreeItem")       ' Object Name
        Cache = aCache
        Validate()
    End Sub

    ''' <summary>
    ''' Copies all twenty-four arguments straight into the fields, so no PropertyChange call is made
    ''' and construction does not mark the object dirty. The argument order matches Fill and the
    ''' column order in CreateDataset. No cache is assigned on this path.
    ''' </summary>
    Public Sub New(ByVal IDTreeItem As Integer, ByVal NodeName As String, ByVal StartItemID As Integer, ByVal ParentItemID As Integer, ByVal SortOrder As Integer, ByVal PortalID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal NodeIcon As String, ByVal NodeClose As String, ByVal NodeOpen As String, ByVal Filter As Integer, ByVal NodeURL As String, ByVal AppendVars As String, ByVal NodeType As Integer, ByVal NodeItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal tabid As Integer, ByVal elid As Integer, ByVal NodePortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String)

        MyBase.New("TreeItem")

        _IDTreeItem = IDTreeItem
        _NodeName = NodeName
        _StartItemID = StartItemID
        _ParentItemID = ParentItemID
        _SortOrder = SortOrder
        _PortalID = PortalID
        _Release = Release
        _LastUpdated = LastUpdated
        _NodeIcon = NodeIcon
        _NodeClose = NodeClose
        _NodeOpen = NodeOpen
        _Filter = Filter
        _NodeURL = NodeURL
        _AppendVars = AppendVars
        _NodeType = NodeType
        _NodeItemID = NodeItemID
        _Selected = Selected
        _Internal = Internal
        _tabid = tabid
        _elid = elid
        _NodePortalID = NodePortalID
        _EnableCounts = EnableCounts
        _spCountType = spCountType
        _AuthorizedRoles = AuthorizedRoles

        Validate()

    End Sub

    ''' <summary>
    ''' Overwrites every field from its arguments in one pass and then calls Validate once. It skips
    ''' the per-property PropertyChange calls and the dirty flag that the setters apply. FromDataSet
    ''' uses it for each row when loading into an array, so the argument order must match the column
    ''' reads there.
    ''' </summary>
    Public Sub Fill(ByVal IDTreeItem As Integer, ByVal NodeName As String, ByVal StartItemID As Integer, ByVal ParentItemID As Integer, ByVal SortOrder As Integer, ByVal PortalID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal NodeIcon As String, ByVal NodeClose As String, ByVal NodeOpen As String, ByVal Filter As Integer, ByVal NodeURL As String, ByVal AppendVars As String, ByVal NodeType As Integer, ByVal NodeItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal tabid As Integer, ByVal elid As Integer, ByVal NodePortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String)

        _IDTreeItem = IDTreeItem
        _NodeName = NodeName
        _StartItemID = StartItemID
        _ParentItemID = ParentItemID
        _SortOrder = SortOrder
        _PortalID = PortalID
        _Release = Release
        _LastUpdated = LastUpdated
        _NodeIcon = NodeIcon
        _NodeClose = NodeClose
        _NodeOpen = NodeOpen
        _Filter = Filter
        _NodeURL = NodeURL
        _AppendVars = AppendVars
        _NodeType = NodeType
        _NodeItemID = NodeItemID
        _Selected = Selected
        _Internal = Internal
        _tabid = tabid
        _elid = elid
        _NodePortalID = NodePortalID
        _EnableCounts = EnableCounts
        _spCountType = spCountType
        _AuthorizedRoles = AuthorizedRoles

        Validate()

    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns only the record ID as text, for example "42" for ID 42. Lists and controls that show
    ''' an object through ToString therefore display the ID rather than the node name.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return _IDTreeItem.ToString

    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        'Indicates whether this instance of TreeItem is equal to a specified Object. 
        '
        'obj: An Object to compare, or a null reference (Nothing in Visual Basic). 
        'Return Value: true if obj is an instance of TreeItem and equals the value of this instance; otherwise, false. 
        '
        If (obj Is Nothing) OrElse (Not (Me.GetType() Is obj.GetType())) Then
            Return False
        End If
        ' Only items of exactly the same runtime type get this far, so this method returns False
        ' for an instance of a subclass, and after that only the ID counts. Two new items that
        ' both still hold the initial ID 0 are therefore equal, even if all their other values
        ' differ.
        Return CType(obj, TreeItem).IDTreeItem = IDTreeItem
    End Function

#End Region

#Region "Properties"

    ''' <summary>
    ''' Overrides the base ID so that base code works with the TreeItem key. Browsable(False) hides
    ''' it from property grids and XmlIgnore keeps it out of XML, which leaves IDTreeItem as the
    ''' visible and serialised form of the same field.
    ''' </summary>
    <Browsable(False), XmlIgnore()> Public Overrides Property ID() As Integer
        ' Return the ID value
        Get
            Return _IDTreeItem
        End Get
        Set(ByVal Value As Integer)
            ' Setting the current value again does nothing: no PropertyChange call, no dirty flag
            ' and no Validate. Every setter below follows this same sequence of guard, notify,
            ' then apply.
            If Value <> _IDTreeItem Then
                Dim UpdateProhibited As Boolean = False

                ' Reports the change under the name "IDTreeItem", with the new value before the
                ' old one. UpdateProhibited starts False and the field changes only if it is still
                ' False after this call, so whatever PropertyChange does with that flag decides
                ' whether the update goes ahead.
                PropertyChange(Me, "IDTreeItem", Value, _IDTreeItem, UpdateProhibited)

                ' Only an accepted change marks the object dirty and revalidates it. A prohibited
                ' change leaves both the old value and the dirty flag as they were.
                If UpdateProhibited = False Then
                    _IsDirty = True
                    _IDTreeItem = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The public, serialised face of the ID. Its getter and setter both go through the same field
    ''' as ID.
    ''' </summary>
    <XmlAttribute("IDTreeItem"), Description("The unique id assigned to the record")> _
    Public Property IDTreeItem() As Integer
        ' Return the ID value
        Get
            Return _IDTreeItem
        End Get
        Set(ByVal Value As Integer)
            ' Delegating to ID keeps a single setter for the key. Changes made through either
            ' property therefore raise the same "IDTreeItem" notification and the same dirty
            ' marking.
            Me.ID = Value
        End Set
    End Property

    <XmlAttribute("NodeName"), Description("")> _
    Public Property NodeName() As String
        ' Return the Title value
        Get
            Return _NodeName
        End Get
        Set(ByVal Value As String)
            If Value <> _NodeName Then
                Dim UpdateProhibited As Boolean = False

                ' The name passed here is the same string used as the column name in CreateDataset
                ' and as the key in LoadProperties. Each setter follows this pattern with its own
                ' name.
                PropertyChange(Me, "NodeName", Value, _NodeName, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _NodeName = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("StartItemID"), Description("")> _
    Public Property StartItemID() As Integer
        Get
            Return _StartItemID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _StartItemID Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "StartItemID", Value, _StartItemID, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _StartItemID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("ParentItemID"), Description("")> _
    Public Property ParentItemID() As Integer
        Get
            Return _ParentItemID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _ParentItemID Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "ParentItemID", Value, _ParentItemID, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _ParentItemID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("SortOrder"), Description("")> _
    Public Property SortOrder() As Integer
        Get
            Return _SortOrder
        End Get
        Set(ByVal Value As Integer)
            If Value <> _SortOrder Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "SortOrder", Value, _SortOrder, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _SortOrder = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("PortalID"), Description("")> _
    Public Property PortalID() As Integer
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _PortalID Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "PortalID", Value, _PortalID, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _PortalID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("Release"), Description("")> _
    Public Property Release() As Integer
        Get
            Return _Release
        End Get
        Set(ByVal Value As Integer)
            If Value <> _Release Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "Release", Value, _Release, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _Release = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter compares full Date values, so even a one-tick difference counts as a change.
    ''' Nothing in this class refreshes LastUpdated when other properties change.
    ''' </summary>
    <XmlAttribute("LastUpdated"), Description("The last time the record was updated")> _
    Public Property LastUpdated() As Date
        Get
            Return _LastUpdated
        End Get
        Set(ByVal Value As Date)
            If Value <> _LastUpdated Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "LastUpdated", Value, _LastUpdated, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _LastUpdated = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("NodeIcon"), Description("")> _
    Public Property NodeIcon() As String
        Get
            Return _NodeIcon
        End Get
        Set(ByVal Value As String)
            If Value <> _NodeIcon Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "NodeIcon", Value, _NodeIcon, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _NodeIcon = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("NodeClose"), Description("")> _
    Public Property NodeClose() As String
        Get
            Return _NodeClose
        End Get
        Set(ByVal Value As String)
            If Value <> _NodeClose Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "NodeClose", Value, _NodeClose, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _NodeClose = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("NodeOpen"), Description("")> _
    Public Property NodeOpen() As String
        Get
            Return _NodeOpen
        End Get
        Set(ByVal Value As String)
            If Value <> _NodeOpen Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "NodeOpen", Value, _NodeOpen, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _NodeOpen = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("Filter"), Description("")> _
    Public Property Filter() As Integer
        Get
            Return _Filter
        End Get
        Set(ByVal Value As Integer)
            If Value <> _Filter Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "Filter", Value, _Filter, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _Filter = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("NodeURL"), Description("")> _
    Public Property NodeURL() As String
        Get
            Return _NodeURL
        End Get
        Set(ByVal Value As String)
            If Value <> _NodeURL Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "NodeURL", Value, _NodeURL, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _NodeURL = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("AppendVars"), Description("")> _
    Public Property AppendVars() As String
        Get
            Return _AppendVars
        End Get
        Set(ByVal Value As String)
            If Value <> _AppendVars Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "AppendVars", Value, _AppendVars, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _AppendVars = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("NodeType"), Description("")> _
    Public Property NodeType() As Integer
        Get
            Return _NodeType
        End Get
        Set(ByVal Value As Integer)
            If Value <> _NodeType Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "NodeType", Value, _NodeType, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _NodeType = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("NodeItemID"), Description("")> _
    Public Property NodeItemID() As Integer
        Get
            Return _NodeItemID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _NodeItemID Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "NodeItemID", Value, _NodeItemID, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _NodeItemID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("Selected"), Description("")> _
    Public Property Selected() As Integer
        Get
            Return _Selected
        End Get
        Set(ByVal Value As Integer)
            If Value <> _Selected Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "Selected", Value, _Selected, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _Selected = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("Internal"), Description("")> _
    Public Property Internal() As Boolean
        Get
            Return _Internal
        End Get
        Set(ByVal Value As Boolean)
            If Value <> _Internal Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "Internal", Value, _Internal, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _Internal = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("tabid"), Description("")> _
    Public Property tabid() As Integer
        Get
            Return _tabid
        End Get
        Set(ByVal Value As Integer)
            If Value <> _tabid Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "tabid", Value, _tabid, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _tabid = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("elid"), Description("")> _
    Public Property elid() As Integer
        Get
            Return _elid
        End Get
        Set(ByVal Value As Integer)
            If Value <> _elid Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "elid", Value, _elid, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _elid = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("NodePortalID"), Description("")> _
    Public Property NodePortalID() As Integer
        Get
            Return _NodePortalID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _NodePortalID Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "NodePortalID", Value, _NodePortalID, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _NodePortalID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("EnableCounts"), Description("")> _
    Public Property EnableCounts() As Integer
        Get
            Return _EnableCounts
        End Get
        Set(ByVal Value As Integer)
            If Value <> _EnableCounts Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "EnableCounts", Value, _EnableCounts, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _EnableCounts = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("spCountType"), Description("")> _
    Public Property spCountType() As String
        Get
            Return _spCountType
        End Get
        Set(ByVal Value As String)
            If Value <> _spCountType Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "spCountType", Value, _spCountType, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _spCountType = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The value is held as a single string and nothing here parses it. In the property bags it is
    ''' the one field given a PropertyRoleSpec.
    ''' </summary>
    <XmlAttribute("AuthorizedRoles"), Description("")> _
    Public Property AuthorizedRoles() As String
        Get
            Return _AuthorizedRoles
        End Get
        Set(ByVal Value As String)
            If Value <> _AuthorizedRoles Then
                Dim UpdateProhibited As Boolean = False

                PropertyChange(Me, "AuthorizedRoles", Value, _AuthorizedRoles, UpdateProhibited)

                If UpdateProhibited = False Then
                    _IsDirty = True
                    _AuthorizedRoles = Value
                    Validate()
                End If
            End If
        End Set
    End Property

#End Region

#Region "DataSet Conversions"

    ''' <summary>
    ''' Builds a fresh DataSet through CreateDataset and adds rows to its "TreeItem" table. When
    ''' objTreeItem is Nothing it adds one row from this instance's fields; otherwise it adds one
    ''' row per array element, in array order. Any exception, such as a Nothing element or two
    ''' elements sharing an ID, is published and the method returns Nothing. The array itself is not
    ''' changed despite ByRef.
    ''' </summary>
    Public Function ToDataSet(Optional ByRef objTreeItem() As TreeItem = Nothing) As DataSet
        Try
            Dim objTreeItems As TreeItem
            Dim dsTreeItem As DataSet
            Dim drTreeItem As DataRow

            ' If CreateDataset fails, it has already published the error, and this method falls
            ' through to return Nothing without adding any rows.
            If CreateDataset(dsTreeItem) Then

                If objTreeItem Is Nothing Then
                    drTreeItem = dsTreeItem.Tables("TreeItem").NewRow()
                    ' Reads the backing fields directly. The getters return these same fields, so
                    ' this branch and the array branch produce identical rows for identical items.
                    drTreeItem("IDTreeItem") = Me._IDTreeItem
                    drTreeItem("NodeName") = Me._NodeName
                    drTreeItem("StartItemID") = Me._StartItemID
                    drTreeItem("ParentItemID") = Me._ParentItemID
                    drTreeItem("SortOrder") = Me._SortOrder
                    drTreeItem("PortalID") = Me._PortalID
                    drTreeItem("Release") = Me._Release
                    drTreeItem("LastUpdated") = Me._LastUpdated
                    drTreeItem("NodeIcon") = Me._NodeIcon
                    drTreeItem("NodeClose") = Me._NodeClose
                    drTreeItem("NodeOpen") = Me._NodeOpen
                    drTreeItem("Filter") = Me._Filter
                    drTreeItem("NodeURL") = Me._NodeURL
                    drTreeItem("AppendVars") = Me._AppendVars
                    drTreeItem("NodeType") = Me._NodeType
                    drTreeItem("NodeItemID") = Me._NodeItemID
                    drTreeItem("Selected") = Me._Selected
                    drTreeItem("Internal") = Me._Internal
                    drTreeItem("tabid") = Me._tabid
                    drTreeItem("elid") = Me._elid
                    drTreeItem("NodePortalID") = Me._NodePortalID
                    drTreeItem("EnableCounts") = Me._EnableCounts
                    drTreeItem("spCountType") = Me._spCountType
                    drTreeItem("AuthorizedRoles") = Me._AuthorizedRoles

                    ' IDTreeItem is the table's primary key, so adding a row whose ID is already
                    ' present throws a ConstraintException. The Catch turns that into a Nothing
                    ' result.
                    dsTreeItem.Tables("TreeItem").Rows.Add(drTreeItem)
                Else
                    ' An empty array gives a DataSet whose table has columns but no rows, which
                    ' differs from passing Nothing, where this instance becomes the single row.
                    ' For example, three items with IDs 4, 9 and 12 give three rows keyed 4, 9 and
                    ' 12.
                    For Each objTreeItems In objTreeItem
                        drTreeItem = dsTreeItem.Tables("TreeItem").NewRow()
                        ' The IDTreeItem column is filled from ID, which returns the same field as
                        ' IDTreeItem.
                        drTreeItem("IDTreeItem") = objTreeItems.ID
                        drTreeItem("NodeName") = objTreeItems.NodeName
                        drTreeItem("StartItemID") = objTreeItems.StartItemID
                        drTreeItem("ParentItemID") = objTreeItems.ParentItemID
                        drTreeItem("SortOrder") = objTreeItems.SortOrder
                        drTreeItem("PortalID") = objTreeItems.PortalID
                        drTreeItem("Release") = objTreeItems.Release
                        drTreeItem("LastUpdated") = objTreeItems.LastUpdated
                        drTreeItem("NodeIcon") = objTreeItems.NodeIcon
                        drTreeItem("NodeClose") = objTreeItems.NodeClose
                        drTreeItem("NodeOpen") = objTreeItems.NodeOpen
                        drTreeItem("Filter") = objTreeItems.Filter
                        drTreeItem("NodeURL") = objTreeItems.NodeURL
                        drTreeItem("AppendVars") = objTreeItems.AppendVars
                        drTreeItem("NodeType") = objTreeItems.NodeType
                        drTreeItem("NodeItemID") = objTreeItems.NodeItemID
                        drTreeItem("Selected") = objTreeItems.Selected
                        drTreeItem("Internal") = objTreeItems.Internal
                        drTreeItem("tabid") = objTreeItems.tabid
                        drTreeItem("elid") = objTreeItems.elid
                        drTreeItem("NodePortalID") = objTreeItems.NodePortalID
                        drTreeItem("EnableCounts") = objTreeItems.EnableCounts
                        drTreeItem("spCountType") = objTreeItems.spCountType
                        drTreeItem("AuthorizedRoles") = objTreeItems.AuthorizedRoles

                        dsTreeItem.Tables("TreeItem").Rows.Add(drTreeItem)
                    Next
                End If
                ' Returning from inside the Try hands back the filled DataSet. Reaching the code
                ' after the Try means that CreateDataset failed or that an exception was
                ' published.
                Return dsTreeItem
            End If
        Catch ex As Exception
            ' The exception is published and execution continues to the Return Nothing below, so
            ' callers see only a Nothing result.
            ExceptionManager.Publish(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the table at TableIndex. When objTreeItem is Nothing, only the first row is copied
    ''' into this instance; otherwise the array is resized to hold one new TreeItem per row. Returns
    ''' False for a Nothing dataset, an empty table or any exception, such as a missing table or
    ''' column or a DBNull value that cannot convert to the field's type.
    ''' </summary>
    Public Function FromDataSet(ByRef dsTreeItem As DataSet, Optional ByRef objTreeItem() As TreeItem = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
        If dsTreeItem Is Nothing Then Return False

        Dim bSuccess As Boolean = True

        Try
            ' A DataView built from the table alone has no sort or filter and shows only current
            ' rows. Deleted rows are therefore skipped, and the remaining rows keep table order.
            Dim dv As New DataView(dsTreeItem.Tables(TableIndex))
            Dim i As Integer
            If dv.Count > 0 Then
                i = 0
                If objTreeItem Is Nothing Then
                    Dim dr As DataRowView
                    dr = dv.Item(0)
                    ' These assignments write the fields directly from the row's Object values
                    ' using implicit conversion, with no PropertyChange, dirty flag or Validate
                    ' involved. If a later column fails to convert, the fields already assigned
                    ' keep their new values and the method returns False.
                    Me._IDTreeItem = dr("IDTreeItem")
                    Me._NodeName = dr("NodeName")
                    Me._StartItemID = dr("StartItemID")
                    Me._ParentItemID = dr("ParentItemID")
                    Me._SortOrder = dr("SortOrder")
                    Me._PortalID = dr("PortalID")
                    Me._Release = dr("Release")
                    Me._LastUpdated = dr("LastUpdated")
                    Me._NodeIcon = dr("NodeIcon")
                    Me._NodeClose = dr("NodeClose")
                    Me._NodeOpen = dr("NodeOpen")
                    Me._Filter = dr("Filter")
                    Me._NodeURL = dr("NodeURL")
                    Me._AppendVars = dr("AppendVars")
                    Me._NodeType = dr("NodeType")
                    Me._NodeItemID = dr("NodeItemID")
                    Me._Selected = dr("Selected")
                    Me._Internal = dr("Internal")
                    Me._tabid = dr("tabid")
                    Me._elid = dr("elid")
                    Me._NodePortalID = dr("NodePortalID")
                    Me._EnableCounts = dr("EnableCounts")
                    Me._spCountType = dr("spCountType")
                    Me._AuthorizedRoles = dr("AuthorizedRoles")
                Else

                    ' ReDim without Preserve replaces the caller's array, since it is passed
                    ' ByRef, with a new one of exactly dv.Count slots. For 5 rows that means
                    ' indexes 0 to 4, which the loop fills unless a row throws. In that case the
                    ' remaining slots stay Nothing.
                    ReDim objTreeItem(dv.Count - 1)
                    Dim dr As DataRowView
                    For Each dr In dv
                        ' Each element is built with the parameterless constructor, so it gets no
                        ' cache. Fill then overwrites all of its fields and validates it once.
                        objTreeItem(i) = New TreeItem()
                        objTreeItem(i).Fill( _
                            dr("IDTreeItem"), _
                            dr("NodeName"), _
                            dr("StartItemID"), _
                            dr("ParentItemID"), _
                            dr("SortOrder"), _
                            dr("PortalID"), _
                            dr("Release"), _
                            dr("LastUpdated"), _
                            dr("NodeIcon"), _
                            dr("NodeClose"), _
                            dr("NodeOpen"), _
                            dr("Filter"), _
                            dr("NodeURL"), _
                            dr("AppendVars"), _
                            dr("NodeType"), _
                            dr("NodeItemID"), _
                            dr("Selected"), _
                            dr("Internal"), _
                            dr("tabid"), _
                            dr("elid"), _
                            dr("NodePortalID"), _
                            dr("EnableCounts"), _
                            dr("spCountType"), _
                            dr("AuthorizedRoles") _
                        )
                        i += 1
                    Next
                End If
            Else
                ' No rows counts as failure: the caller's array is cleared to Nothing and False is
                ' returned. In the single-item case, this instance keeps its previous values.
                objTreeItem = Nothing
                Return False
            End If
        Catch ex As Exception
            ' The exception is published and False is returned. The Nothing-dataset check at the
            ' top returns before the Try, so that case publishes nothing.
            ExceptionManager.Publish(ex)
            bSuccess = False
        End Try

        Return bSuccess

    End Function

    ''' <summary>
    ''' Replaces the caller's variable with a new DataSet holding one table named "TreeItem". The
    ''' table has one typed column per field, in the same order as the constructor and Fill
    ''' parameters. Returns True on success. On an exception it publishes the error and returns
    ''' False, and the variable may then hold a DataSet whose table is only partly built.
    ''' </summary>
    Public Function CreateDataset(ByRef dsTreeItem As DataSet) As Boolean
        Dim bSuccess As Boolean = True

        Try
            ' The ByRef parameter is reassigned at once, so whatever DataSet the caller passed in
            ' is dropped rather than extended.
            dsTreeItem = New DataSet
            Dim drKey As DataColumn
            'Create a table definition
            Dim dt As DataTable = dsTreeItem.Tables.Add("TreeItem")
            '---- the columns mapped to the public properties
            drKey = dt.Columns.Add("IDTreeItem", Type.GetType("System.Int32"))
            dt.Columns.Add("NodeName", Type.GetType("System.String"))
            dt.Columns.Add("StartItemID", Type.GetType("System.Int32"))
            dt.Columns.Add("ParentItemID", Type.GetType("System.Int32"))
            dt.Columns.Add("SortOrder", Type.GetType("System.Int32"))
            dt.Columns.Add("PortalID", Type.GetType("System.Int32"))
            dt.Columns.Add("Release", Type.GetType("System.Int32"))
            dt.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
            dt.Columns.Add("NodeIcon", Type.GetType("System.String"))
            dt.Columns.Add("NodeClose", Type.GetType("System.String"))
            dt.Columns.Add("NodeOpen", Type.GetType("System.String"))
            dt.Columns.Add("Filter", Type.GetType("System.Int32"))
            dt.Columns.Add("NodeURL", Type.GetType("System.String"))
            dt.Columns.Add("AppendVars", Type.GetType("System.String"))
            dt.Columns.Add("NodeType", Type.GetType("System.Int32"))
            dt.Columns.Add("NodeItemID", Type.GetType("System.Int32"))
            dt.Columns.Add("Selected", Type.GetType("System.Int32"))
            dt.Columns.Add("Internal", Type.GetType("System.Boolean"))
            dt.Columns.Add("tabid", Type.GetType("System.Int32"))
            dt.Columns.Add("elid", Type.GetType("System.Int32"))
            dt.Columns.Add("NodePortalID", Type.GetType("System.Int32"))
            dt.Columns.Add("EnableCounts", Type.GetType("System.Int32"))
            dt.Columns.Add("spCountType", Type.GetType("System.String"))
            dt.Columns.Add("AuthorizedRoles", Type.GetType("System.String"))
            ' Making IDTreeItem the primary key means each ID may appear in the table only once.
            ' Rows can then be looked up by ID through the table's Rows.Find.
            dt.PrimaryKey = New DataColumn() {drKey}

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            bSuccess = False
        End Try

        Return bSuccess

    End Function

#End Region

#Region "PropertyBag"

    ''' <summary>
    ''' Builds an editing bag through CreatePropertyBag and sets each spec's initial value. Values
    ''' come from this instance's fields when objTreeItem is Nothing, or from objTreeItem's
    ''' properties otherwise. DefaultProperty and DisplayProperty are passed straight to
    ''' CreatePropertyBag. Returns Nothing, after publishing the exception, if the bag could not be
    ''' created or any value failed to set.
    ''' </summary>
    Public Function ToPropertyBag(Optional ByRef objTreeItem As TreeItem = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Dim pbTreeItem As PropertyBag
        Try
            ' CreatePropertyBag both fills the ByRef variable and returns it, so checking the
            ' return value here also shows whether pbTreeItem is usable below.
            If CreatePropertyBag(pbTreeItem, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            If objTreeItem Is Nothing Then
                ' Each name passed to Item must match a spec name added in CreatePropertyBag.
                pbTreeItem.Properties.Item("IDTreeItem").InitializeValues(_IDTreeItem)
                pbTreeItem.Properties.Item("NodeName").InitializeValues(_NodeName)
                pbTreeItem.Properties.Item("StartItemID").InitializeValues(_StartItemID)
                pbTreeItem.Properties.Item("ParentItemID").InitializeValues(_ParentItemID)
                pbTreeItem.Properties.Item("SortOrder").InitializeValues(_SortOrder)
                pbTreeItem.Properties.Item("PortalID").InitializeValues(_PortalID)
                pbTreeItem.Properties.Item("Release").InitializeValues(_Release)
                pbTreeItem.Properties.Item("LastUpdated").InitializeValues(_LastUpdated)
                pbTreeItem.Properties.Item("NodeIcon").InitializeValues(_NodeIcon)
                pbTreeItem.Properties.Item("NodeClose").InitializeValues(_NodeClose)
                pbTreeItem.Properties.Item("NodeOpen").InitializeValues(_NodeOpen)
                pbTreeItem.Properties.Item("Filter").InitializeValues(_Filter)
                pbTreeItem.Properties.Item("NodeURL").InitializeValues(_NodeURL)
                pbTreeItem.Properties.Item("AppendVars").InitializeValues(_AppendVars)
                pbTreeItem.Properties.Item("NodeType").InitializeValues(_NodeType)
                pbTreeItem.Properties.Item("NodeItemID").InitializeValues(_NodeItemID)
                pbTreeItem.Properties.Item("Selected").InitializeValues(_Selected)
                pbTreeItem.Properties.Item("Internal").InitializeValues(_Internal)
                pbTreeItem.Properties.Item("tabid").InitializeValues(_tabid)
                pbTreeItem.Properties.Item("elid").InitializeValues(_elid)
                pbTreeItem.Properties.Item("NodePortalID").InitializeValues(_NodePortalID)
                pbTreeItem.Properties.Item("EnableCounts").InitializeValues(_EnableCounts)
                pbTreeItem.Properties.Item("spCountType").InitializeValues(_spCountType)
                pbTreeItem.Properties.Item("AuthorizedRoles").InitializeValues(_AuthorizedRoles)
            Else
                ' Reading through the other item's properties gives the same values as its fields,
                ' because every getter returns its field unchanged.
                pbTreeItem.Properties.Item("IDTreeItem").InitializeValues(objTreeItem.IDTreeItem)
                pbTreeItem.Properties.Item("NodeName").InitializeValues(objTreeItem.NodeName)
                pbTreeItem.Properties.Item("StartItemID").InitializeValues(objTreeItem.StartItemID)
                pbTreeItem.Properties.Item("ParentItemID").InitializeValues(objTreeItem.ParentItemID)
                pbTreeItem.Properties.Item("SortOrder").InitializeValues(objTreeItem.SortOrder)
                pbTreeItem.Properties.Item("PortalID").InitializeValues(objTreeItem.PortalID)
                pbTreeItem.Properties.Item("Release").InitializeValues(objTreeItem.Release)
                pbTreeItem.Properties.Item("LastUpdated").InitializeValues(objTreeItem.LastUpdated)
                pbTreeItem.Properties.Item("NodeIcon").InitializeValues(objTreeItem.NodeIcon)
                pbTreeItem.Properties.Item("NodeClose").InitializeValues(objTreeItem.NodeClose)
                pbTreeItem.Properties.Item("NodeOpen").InitializeValues(objTreeItem.NodeOpen)
                pbTreeItem.Properties.Item("Filter").InitializeValues(objTreeItem.Filter)
                pbTreeItem.Properties.Item("NodeURL").InitializeValues(objTreeItem.NodeURL)
                pbTreeItem.Properties.Item("AppendVars").InitializeValues(objTreeItem.AppendVars)
                pbTreeItem.Properties.Item("NodeType").InitializeValues(objTreeItem.NodeType)
                pbTreeItem.Properties.Item("NodeItemID").InitializeValues(objTreeItem.NodeItemID)
                pbTreeItem.Properties.Item("Selected").InitializeValues(objTreeItem.Selected)
                pbTreeItem.Properties.Item("Internal").InitializeValues(objTreeItem.Internal)
                pbTreeItem.Properties.Item("tabid").InitializeValues(objTreeItem.tabid)
                pbTreeItem.Properties.Item("elid").InitializeValues(objTreeItem.elid)
                pbTreeItem.Properties.Item("NodePortalID").InitializeValues(objTreeItem.NodePortalID)
                pbTreeItem.Properties.Item("EnableCounts").InitializeValues(objTreeItem.EnableCounts)
                pbTreeItem.Properties.Item("spCountType").InitializeValues(objTreeItem.spCountType)
                pbTreeItem.Properties.Item("AuthorizedRoles").InitializeValues(objTreeItem.AuthorizedRoles)
            End If
        Catch ex As Exception
            ' Any exception after the bag was created, such as a failed value initialisation, is
            ' published and the partly filled bag is discarded.
            ExceptionManager.Publish(ex)
            pbTreeItem = Nothing
        End Try
        Return pbTreeItem
    End Function

    ''' <summary>
    ''' Builds an editing bag from one row of a DataSet table instead of from an object. The row is
    ''' chosen by RowIndex within the table at TableIndex. Values are taken from the row as Objects
    ''' and passed to InitializeValues without conversion.
    ''' </summary>
    Public Function ToPropertyBag(ByRef dsTreeItem As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Dim drView As DataRowView
        Dim pbTreeItem As PropertyBag

        ' With no dataset, the result is a bag with specs but no values, built with default
        ' settings. The DefaultProperty and DisplayProperty arguments are ignored on this path, so
        ' the default property is IDTreeItem.
        If dsTreeItem Is Nothing Then Return CreatePropertyBag(pbTreeItem, Nothing, Nothing)

        Dim bSuccess As Boolean = True

        Try
            ' From here on, a failure to create the bag returns Nothing. The no-dataset path above
            ' instead returns whatever CreatePropertyBag produced.
            If CreatePropertyBag(pbTreeItem, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            Dim dv As New DataView(dsTreeItem.Tables(TableIndex))
            ' When RowIndex is past the last row, the bag is returned with its specs but no
            ' initialised values, not Nothing. For example, RowIndex 3 on a two-row table gives an
            ' empty bag. A negative RowIndex passes this test, makes dv.Item throw, and ends with
            ' Nothing.
            If dv.Count > RowIndex Then

                drView = dv.Item(RowIndex)
                ' Row values go in unconverted, so a DBNull in the row reaches InitializeValues as
                ' DBNull.
                pbTreeItem.Properties.Item("IDTreeItem").InitializeValues(drView("IDTreeItem"))
                pbTreeItem.Properties.Item("NodeName").InitializeValues(drView("NodeName"))
                pbTreeItem.Properties.Item("StartItemID").InitializeValues(drView("StartItemID"))
                pbTreeItem.Properties.Item("ParentItemID").InitializeValues(drView("ParentItemID"))
                pbTreeItem.Properties.Item("SortOrder").InitializeValues(drView("SortOrder"))
                pbTreeItem.Properties.Item("PortalID").InitializeValues(drView("PortalID"))
                pbTreeItem.Properties.Item("Release").InitializeValues(drView("Release"))
                pbTreeItem.Properties.Item("LastUpdated").InitializeValues(drView("LastUpdated"))
                pbTreeItem.Properties.Item("NodeIcon").InitializeValues(drView("NodeIcon"))
                pbTreeItem.Properties.Item("NodeClose").InitializeValues(drView("NodeClose"))
                pbTreeItem.Properties.Item("NodeOpen").InitializeValues(drView("NodeOpen"))
                pbTreeItem.Properties.Item("Filter").InitializeValues(drView("Filter"))
                pbTreeItem.Properties.Item("NodeURL").InitializeValues(drView("NodeURL"))
                pbTreeItem.Properties.Item("AppendVars").InitializeValues(drView("AppendVars"))
                pbTreeItem.Properties.Item("NodeType").InitializeValues(drView("NodeType"))
                pbTreeItem.Properties.Item("NodeItemID").InitializeValues(drView("NodeItemID"))
                pbTreeItem.Properties.Item("Selected").InitializeValues(drView("Selected"))
                pbTreeItem.Properties.Item("Internal").InitializeValues(drView("Internal"))
                pbTreeItem.Properties.Item("tabid").InitializeValues(drView("tabid"))
                pbTreeItem.Properties.Item("elid").InitializeValues(drView("elid"))
                pbTreeItem.Properties.Item("NodePortalID").InitializeValues(drView("NodePortalID"))
                pbTreeItem.Properties.Item("EnableCounts").InitializeValues(drView("EnableCounts"))
                pbTreeItem.Properties.Item("spCountType").InitializeValues(drView("spCountType"))
                pbTreeItem.Properties.Item("AuthorizedRoles").InitializeValues(drView("AuthorizedRoles"))

            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            pbTreeItem = Nothing
        End Try

        Return pbTreeItem

    End Function

    ''' <summary>
    ''' Works like the DataSet overload of ToPropertyBag, but builds the bag with CreatePreviewBag
    ''' and IsReadOnly True, for showing a row rather than editing it. A RowIndex past the last row
    ''' returns the bag without values. Any exception is published and gives Nothing.
    ''' </summary>
    Public Function ToPreviewBag(ByRef dsTreeItem As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Dim drView As DataRowView
        Dim pbTreeItem As PropertyBag

        ' The no-dataset path uses CreatePropertyBag, not CreatePreviewBag. That bag therefore
        ' does not get IsReadOnly set and ignores DefaultProperty and DisplayProperty.
        If dsTreeItem Is Nothing Then Return CreatePropertyBag(pbTreeItem, Nothing, Nothing)

        Dim bSuccess As Boolean = True

        Try
            If CreatePreviewBag(pbTreeItem, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            Dim dv As New DataView(dsTreeItem.Tables(TableIndex))
            If dv.Count > RowIndex Then

                drView = dv.Item(RowIndex)
                pbTreeItem.Properties.Item("IDTreeItem").InitializeValues(drView("IDTreeItem"))
                pbTreeItem.Properties.Item("NodeName").InitializeValues(drView("NodeName"))
                pbTreeItem.Properties.Item("StartItemID").InitializeValues(drView("StartItemID"))
                pbTreeItem.Properties.Item("ParentItemID").InitializeValues(drView("ParentItemID"))
                pbTreeItem.Properties.Item("SortOrder").InitializeValues(drView("SortOrder"))
                pbTreeItem.Properties.Item("PortalID").InitializeValues(drView("PortalID"))
                pbTreeItem.Properties.Item("Release").InitializeValues(drView("Release"))
                pbTreeItem.Properties.Item("LastUpdated").InitializeValues(drView("LastUpdated"))
                pbTreeItem.Properties.Item("NodeIcon").InitializeValues(drView("NodeIcon"))
                pbTreeItem.Properties.Item("NodeClose").InitializeValues(drView("NodeClose"))
                pbTreeItem.Properties.Item("NodeOpen").InitializeValues(drView("NodeOpen"))
                pbTreeItem.Properties.Item("Filter").InitializeValues(drView("Filter"))
                pbTreeItem.Properties.Item("NodeURL").InitializeValues(drView("NodeURL"))
                pbTreeItem.Properties.Item("AppendVars").InitializeValues(drView("AppendVars"))
                pbTreeItem.Properties.Item("NodeType").InitializeValues(drView("NodeType"))
                pbTreeItem.Properties.Item("NodeItemID").InitializeValues(drView("NodeItemID"))
                pbTreeItem.Properties.Item("Selected").InitializeValues(drView("Selected"))
                pbTreeItem.Properties.Item("Internal").InitializeValues(drView("Internal"))
                pbTreeItem.Properties.Item("tabid").InitializeValues(drView("tabid"))
                pbTreeItem.Properties.Item("elid").InitializeValues(drView("elid"))
                pbTreeItem.Properties.Item("NodePortalID").InitializeValues(drView("NodePortalID"))
                pbTreeItem.Properties.Item("EnableCounts").InitializeValues(drView("EnableCounts"))
                pbTreeItem.Properties.Item("spCountType").InitializeValues(drView("spCountType"))
                pbTreeItem.Properties.Item("AuthorizedRoles").InitializeValues(drView("AuthorizedRoles"))

            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            pbTreeItem = Nothing
        End Try

        Return pbTreeItem

    End Function

    ''' <summary>
    ''' Creates one read-only preview bag per row of the table at TableIndex and returns them as the
    ''' keys of a Hashtable. Each key's value is the row's IDTreeItem, unless aHash holds an entry
    ''' under that ID as text, in which case that entry's value is used. A Nothing dataset or a
    ''' published exception gives an empty Hashtable; a failure to create a bag returns Nothing.
    ''' </summary>
    Public Function ToPreviewBags(ByRef dsTreeItem As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
        Dim aIDs As New Hashtable

        ' Returns the empty Hashtable rather than Nothing, so callers can enumerate the result on
        ' this path without a null check.
        If dsTreeItem Is Nothing Then Return aIDs

        Try
            Dim dv As New DataView(dsTreeItem.Tables(TableIndex))
            Dim drView As DataRowView
            Dim pBag As PropertyBag
            For Each drView In dv
                ' A fresh bag is created for every row, so each key in the Hashtable is a separate
                ' object. Returning Nothing here discards the bags already made for earlier rows.
                If CreatePreviewBag(pBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                pBag.Properties.Item("IDTreeItem").InitializeValues(drView("IDTreeItem"))
                pBag.Properties.Item("NodeName").InitializeValues(drView("NodeName"))
                pBag.Properties.Item("StartItemID").InitializeValues(drView("StartItemID"))
                pBag.Properties.Item("ParentItemID").InitializeValues(drView("ParentItemID"))
                pBag.Properties.Item("SortOrder").InitializeValues(drView("SortOrder"))
                pBag.Properties.Item("PortalID").InitializeValues(drView("PortalID"))
                pBag.Properties.Item("Release").InitializeValues(drView("Release"))
                pBag.Properties.Item("LastUpdated").InitializeValues(drView("LastUpdated"))
                pBag.Properties.Item("NodeIcon").InitializeValues(drView("NodeIcon"))
                pBag.Properties.Item("NodeClose").InitializeValues(drView("NodeClose"))
                pBag.Properties.Item("NodeOpen").InitializeValues(drView("NodeOpen"))
                pBag.Properties.Item("Filter").InitializeValues(drView("Filter"))
                pBag.Properties.Item("NodeURL").InitializeValues(drView("NodeURL"))
                pBag.Properties.Item("AppendVars").InitializeValues(drView("AppendVars"))
                pBag.Properties.Item("NodeType").InitializeValues(drView("NodeType"))
                pBag.Properties.Item("NodeItemID").InitializeValues(drView("NodeItemID"))
                pBag.Properties.Item("Selected").InitializeValues(drView("Selected"))
                pBag.Properties.Item("Internal").InitializeValues(drView("Internal"))
                pBag.Properties.Item("tabid").InitializeValues(drView("tabid"))
                pBag.Properties.Item("elid").InitializeValues(drView("elid"))
                pBag.Properties.Item("NodePortalID").InitializeValues(drView("NodePortalID"))
                pBag.Properties.Item("EnableCounts").InitializeValues(drView("EnableCounts"))
                pBag.Properties.Item("spCountType").InitializeValues(drView("spCountType"))
                pBag.Properties.Item("AuthorizedRoles").InitializeValues(drView("AuthorizedRoles"))
                ' The ID is turned into a string for the lookup, so a row with ID 7 uses the key
                ' "7". If aHash has "7", this row's bag is stored with that entry's value. If
                ' aHash is Nothing or lacks "7", the bag is stored with the row's own ID, 7.
                If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drView("IDTreeItem"))) Then
                    aIDs.Add(pBag, aHash.Items(CStr(drView("IDTreeItem"))).value)
                Else
                    ' The stored value is the row's Object as read, so it keeps the column's type,
                    ' which is Int32 for a table built by CreateDataset.
                    aIDs.Add(pBag, drView("IDTreeItem"))
                End If
            Next
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' On an exception, the partly filled table is discarded and an empty one is returned.
            ' Callers therefore cannot tell an error from an empty source table by the result
            ' alone.
            aIDs = New Hashtable
        End Try
        Return aIDs

    End Function

    ''' <summary>
    ''' Copies values from a bag back into a TreeItem. The target is objTreeItem when given; when
    ''' objTreeItem is Nothing and CreateIfNothing is True, a new TreeItem is created and handed
    ''' back through the ByRef parameter; otherwise the values go into this instance. Returns False
    ''' for a Nothing bag or after publishing an exception.
    ''' </summary>
    Public Function FromPropertyBag(ByRef pbTreeItem As PropertyBag, Optional ByRef objTreeItem As TreeItem = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
        If pbTreeItem Is Nothing Then Return False

        Dim bSuccess As Boolean = True

        Try
            ' And evaluates both operands, which is harmless here because both are plain checks.
            ' After this line, objTreeItem is Nothing only when CreateIfNothing is False and no
            ' item was passed in.
            If CreateIfNothing And objTreeItem Is Nothing Then objTreeItem = New TreeItem()

            ' This branch writes this instance's fields directly, with no PropertyChange, dirty
            ' flag or Validate. A failure part way through leaves the earlier fields already
            ' changed.
            If objTreeItem Is Nothing Then
                Me._IDTreeItem = pbTreeItem.Properties.Item("IDTreeItem").Value
                Me._NodeName = pbTreeItem.Properties.Item("NodeName").Value
                ' StartItemID, ParentItemID, PortalID, NodeItemID and NodePortalID are read
                ' through RawValue.ToInt32, while the other fields take the spec's Value. The
                ' branch below reads the same five through RawValue as well.
                Me._StartItemID = pbTreeItem.Properties.Item("StartItemID").RawValue.ToInt32
                Me._ParentItemID = pbTreeItem.Properties.Item("ParentItemID").RawValue.ToInt32
                ' Value is converted implicitly to the field's type, so a spec holding the string
                ' "3" would load as 3. A value that cannot convert throws, and the method ends
                ' with False.
                Me._SortOrder = pbTreeItem.Properties.Item("SortOrder").Value
                Me._PortalID = pbTreeItem.Properties.Item("PortalID").RawValue.ToInt32
                Me._Release = pbTreeItem.Properties.Item("Release").Value
                Me._LastUpdated = pbTreeItem.Properties.Item("LastUpdated").Value
                Me._NodeIcon = pbTreeItem.Properties.Item("NodeIcon").Value
                Me._NodeClose = pbTreeItem.Properties.Item("NodeClose").Value
                Me._NodeOpen = pbTreeItem.Properties.Item("NodeOpen").Value
                Me._Filter = pbTreeItem.Properties.Item("Filter").Value
                Me._NodeURL = pbTreeItem.Properties.Item("NodeURL").Value
                Me._AppendVars = pbTreeItem.Properties.Item("AppendVars").Value
                Me._NodeType = pbTreeItem.Properties.Item("NodeType").Value
                Me._NodeItemID = pbTreeItem.Properties.Item("NodeItemID").RawValue.ToInt32
                Me._Selected = pbTreeItem.Properties.Item("Selected").Value
                Me._Internal = pbTreeItem.Properties.Item("Internal").Value
                Me._tabid = pbTreeItem.Properties.Item("tabid").Value
                Me._elid = pbTreeItem.Properties.Item("elid").Value
                Me._NodePortalID = pbTreeItem.Properties.Item("NodePortalID").RawValue.ToInt32
                Me._EnableCounts = pbTreeItem.Properties.Item("EnableCounts").Value
                Me._spCountType = pbTreeItem.Properties.Item("spCountType").Value
                Me._AuthorizedRoles = pbTreeItem.Properties.Item("AuthorizedRoles").Value

            Else
                ' This branch assigns through the public properties, one at a time in the order
                ' listed. Each value that differs therefore calls PropertyChange, can be refused
                ' there, marks the target dirty and runs Validate.
                objTreeItem.IDTreeItem = pbTreeItem.Properties.Item("IDTreeItem").Value
                objTreeItem.NodeName = pbTreeItem.Properties.Item("NodeName").Value
                objTreeItem.StartItemID = pbTreeItem.Properties.Item("StartItemID").RawValue.ToInt32
                objTreeItem.ParentItemID = pbTreeItem.Properties.Item("ParentItemID").RawValue.ToInt32
                objTreeItem.SortOrder = pbTreeItem.Properties.Item("SortOrder").Value
                objTreeItem.PortalID = pbTreeItem.Properties.Item("PortalID").RawValue.ToInt32
                objTreeItem.Release = pbTreeItem.Properties.Item("Release").Value
                objTreeItem.LastUpdated = pbTreeItem.Properties.Item("LastUpdated").Value
                objTreeItem.NodeIcon = pbTreeItem.Properties.Item("NodeIcon").Value
                objTreeItem.NodeClose = pbTreeItem.Properties.Item("NodeClose").Value
                objTreeItem.NodeOpen = pbTreeItem.Properties.Item("NodeOpen").Value
                objTreeItem.Filter = pbTreeItem.Properties.Item("Filter").Value
                objTreeItem.NodeURL = pbTreeItem.Properties.Item("NodeURL").Value
                objTreeItem.AppendVars = pbTreeItem.Properties.Item("AppendVars").Value
                objTreeItem.NodeType = pbTreeItem.Properties.Item("NodeType").Value
                objTreeItem.NodeItemID = pbTreeItem.Properties.Item("NodeItemID").RawValue.ToInt32
                objTreeItem.Selected = pbTreeItem.Properties.Item("Selected").Value
                objTreeItem.Internal = pbTreeItem.Properties.Item("Internal").Value
                objTreeItem.tabid = pbTreeItem.Properties.Item("tabid").Value
                objTreeItem.elid = pbTreeItem.Properties.Item("elid").Value
                objTreeItem.NodePortalID = pbTreeItem.Properties.Item("NodePortalID").RawValue.ToInt32
                objTreeItem.EnableCounts = pbTreeItem.Properties.Item("EnableCounts").Value
                objTreeItem.spCountType = pbTreeItem.Properties.Item("spCountType").Value
                objTreeItem.AuthorizedRoles = pbTreeItem.Properties.Item("AuthorizedRoles").Value

            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            bSuccess = False
        End Try

        Return bSuccess

    End Function

    ''' <summary>
    ''' Creates a new bag, stores it in the ByRef variable and returns it, with one spec per field
    ''' in field order. Strings get text specs, AuthorizedRoles gets a role spec, and the other
    ''' fields get plain specs typed Int32, Date or Boolean. On an exception, both the variable and
    ''' the result are Nothing.
    ''' </summary>
    Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Try
            pbBag = New PropertyBag()

            Dim Spec As PropertySpec
            ' The title, category and description are looked up in this instance's Properties
            ' collection. Building a bag therefore depends on the definitions that LoadProperties
            ' added under the same names.
            Spec = New PropertySpec("IDTreeItem", Me.Properties("IDTreeItem").Title, GetType(Int32), Properties("IDTreeItem").Category, Properties("IDTreeItem").Description)
            ' The ID spec is the only one this method marks read-only, so an editor built from the
            ' bag can show the key but not change it.
            Spec.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            ' Without an explicit DefaultProperty, the bag defaults to IDTreeItem. DisplayProperty
            ' is copied as given, including Nothing.
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDTreeItem"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            ' The ID spec is added first, after the bag's display and default settings, so it
            ' heads the bag's property list.
            pbBag.Properties.Add(Spec)

            ' String fields use PropertyTextSpec with a final True argument, while numeric, date
            ' and Boolean fields use the plain PropertySpec.
            Spec = New PropertyTextSpec("NodeName", Me.Properties("NodeName").Title, GetType(String), Properties("NodeName").Category, Properties("NodeName").Description, True)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("StartItemID", Me.Properties("StartItemID").Title, GetType(Int32), Properties("StartItemID").Category, Properties("StartItemID").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("ParentItemID", Me.Properties("ParentItemID").Title, GetType(Int32), Properties("ParentItemID").Category, Properties("ParentItemID").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("SortOrder", Me.Properties("SortOrder").Title, GetType(Int32), Properties("SortOrder").Category, Properties("SortOrder").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(Int32), Properties("PortalID").Category, Properties("PortalID").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("Release", Me.Properties("Release").Title, GetType(Int32), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertyTextSpec("NodeIcon", Me.Properties("NodeIcon").Title, GetType(String), Properties("NodeIcon").Category, Properties("NodeIcon").Description, True)
            pbBag.Properties.Add(Spec)

            Spec = New PropertyTextSpec("NodeClose", Me.Properties("NodeClose").Title, GetType(String), Properties("NodeClose").Category, Properties("NodeClose").Description, True)
            pbBag.Properties.Add(Spec)

            Spec = New PropertyTextSpec("NodeOpen", Me.Properties("NodeOpen").Title, GetType(String), Properties("NodeOpen").Category, Properties("NodeOpen").Description, True)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("Filter", Me.Properties("Filter").Title, GetType(Int32), Properties("Filter").Category, Properties("Filter").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertyTextSpec("NodeURL", Me.Properties("NodeURL").Title, GetType(String), Properties("NodeURL").Category, Properties("NodeURL").Description, True)
            pbBag.Properties.Add(Spec)

            Spec = New PropertyTextSpec("AppendVars", Me.Properties("AppendVars").Title, GetType(String), Properties("AppendVars").Category, Properties("AppendVars").Description, True)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("NodeType", Me.Properties("NodeType").Title, GetType(Int32), Properties("NodeType").Category, Properties("NodeType").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("NodeItemID", Me.Properties("NodeItemID").Title, GetType(Int32), Properties("NodeItemID").Category, Properties("NodeItemID").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("Selected", Me.Properties("Selected").Title, GetType(Int32), Properties("Selected").Category, Properties("Selected").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("Internal", Me.Properties("Internal").Title, GetType(Boolean), Properties("Internal").Category, Properties("Internal").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("tabid", Me.Properties("tabid").Title, GetType(Int32), Properties("tabid").Category, Properties("tabid").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("elid", Me.Properties("elid").Title, GetType(Int32), Properties("elid").Category, Properties("elid").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("NodePortalID", Me.Properties("NodePortalID").Title, GetType(Int32), Properties("NodePortalID").Category, Properties("NodePortalID").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("EnableCounts", Me.Properties("EnableCounts").Title, GetType(Int32), Properties("EnableCounts").Category, Properties("EnableCounts").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertyTextSpec("spCountType", Me.Properties("spCountType").Title, GetType(String), Properties("spCountType").Category, Properties("spCountType").Description, True)
            pbBag.Properties.Add(Spec)

            ' AuthorizedRoles is the only field given a PropertyRoleSpec.
            Spec = New PropertyRoleSpec("AuthorizedRoles", Me.Properties("AuthorizedRoles").Title, GetType(String), Properties("AuthorizedRoles").Category, Properties("AuthorizedRoles").Description, True)
            pbBag.Properties.Add(Spec)

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            pbBag = Nothing
        End Try

        Return pbBag

    End Function

    ''' <summary>
    ''' Builds the same specs, in the same order, as CreatePropertyBag and then sets the bag's
    ''' IsReadOnly from the argument, which is True unless the caller passes False. ToPreviewBag and
    ''' ToPreviewBags set values by the same twenty-four names, so the spec list here must stay in
    ''' step with theirs.
    ''' </summary>
    Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Try
            pbBag = New PropertyBag()

            Dim Spec As PropertySpec
            Spec = New PropertySpec("IDTreeItem", Me.Properties("IDTreeItem").Title, GetType(Int32), Properties("IDTreeItem").Category, Properties("IDTreeItem").Description)
            Spec.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDTreeItem"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(Spec)

            Spec = New PropertyTextSpec("NodeName", Me.Properties("NodeName").Title, GetType(String), Properties("NodeName").Category, Properties("NodeName").Description, True)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("StartItemID", Me.Properties("StartItemID").Title, GetType(Int32), Properties("StartItemID").Category, Properties("StartItemID").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("ParentItemID", Me.Properties("ParentItemID").Title, GetType(Int32), Properties("ParentItemID").Category, Properties("ParentItemID").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("SortOrder", Me.Properties("SortOrder").Title, GetType(Int32), Properties("SortOrder").Category, Properties("SortOrder").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(Int32), Properties("PortalID").Category, Properties("PortalID").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("Release", Me.Properties("Release").Title, GetType(Int32), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertyTextSpec("NodeIcon", Me.Properties("NodeIcon").Title, GetType(String), Properties("NodeIcon").Category, Properties("NodeIcon").Description, True)
            pbBag.Properties.Add(Spec)

            Spec = New PropertyTextSpec("NodeClose", Me.Properties("NodeClose").Title, GetType(String), Properties("NodeClose").Category, Properties("NodeClose").Description, True)
            pbBag.Properties.Add(Spec)

            Spec = New PropertyTextSpec("NodeOpen", Me.Properties("NodeOpen").Title, GetType(String), Properties("NodeOpen").Category, Properties("NodeOpen").Description, True)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("Filter", Me.Properties("Filter").Title, GetType(Int32), Properties("Filter").Category, Properties("Filter").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertyTextSpec("NodeURL", Me.Properties("NodeURL").Title, GetType(String), Properties("NodeURL").Category, Properties("NodeURL").Description, True)
            pbBag.Properties.Add(Spec)

            Spec = New PropertyTextSpec("AppendVars", Me.Properties("AppendVars").Title, GetType(String), Properties("AppendVars").Category, Properties("AppendVars").Description, True)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("NodeType", Me.Properties("NodeType").Title, GetType(Int32), Properties("NodeType").Category, Properties("NodeType").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("NodeItemID", Me.Properties("NodeItemID").Title, GetType(Int32), Properties("NodeItemID").Category, Properties("NodeItemID").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("Selected", Me.Properties("Selected").Title, GetType(Int32), Properties("Selected").Category, Properties("Selected").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("Internal", Me.Properties("Internal").Title, GetType(Boolean), Properties("Internal").Category, Properties("Internal").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("tabid", Me.Properties("tabid").Title, GetType(Int32), Properties("tabid").Category, Properties("tabid").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("elid", Me.Properties("elid").Title, GetType(Int32), Properties("elid").Category, Properties("elid").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("NodePortalID", Me.Properties("NodePortalID").Title, GetType(Int32), Properties("NodePortalID").Category, Properties("NodePortalID").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertySpec("EnableCounts", Me.Properties("EnableCounts").Title, GetType(Int32), Properties("EnableCounts").Category, Properties("EnableCounts").Description)
            pbBag.Properties.Add(Spec)

            Spec = New PropertyTextSpec("spCountType", Me.Properties("spCountType").Title, GetType(String), Properties("spCountType").Category, Properties("spCountType").Description, True)
            pbBag.Properties.Add(Spec)

            Spec = New PropertyRoleSpec("AuthorizedRoles", Me.Properties("AuthorizedRoles").Title, GetType(String), Properties("AuthorizedRoles").Category, Properties("AuthorizedRoles").Description, True)
            pbBag.Properties.Add(Spec)

            ' IsReadOnly is set only after every spec has been added. A failure while building the
            ' specs therefore ends in Nothing before this point is reached.
            pbBag.IsReadOnly = IsReadOnly

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            pbBag = Nothing
        End Try
        Return pbBag

    End Function

#End Region

    ''' <summary>
    ''' Registers one PropertyDefinition per field under that field's name, giving the name, a
    ''' display title, a description and a category. CreatePropertyBag and CreatePreviewBag read
    ''' Title, Category and Description from these entries by the same names, so each spec they
    ''' build needs an entry here. The categories are Miscellaneous, Detailed Information, General
    ''' Information, Display Information and Link Information.
    ''' </summary>
    Protected Overrides Sub LoadProperties()

        ' The ID is placed in Miscellaneous together with LastUpdated, apart from the node and
        ' link fields.
        Me.Properties.Add("IDTreeItem",
            New beldaVan.Core.Support.PropertyDefinition(
                "IDTreeItem",
                "Unique ID",
                "The unique id assigned to the record",
                "Miscellaneous"
            )
        )
        Me.Properties.Add("NodeName",
            New beldaVan.Core.Support.PropertyDefinition(
                "NodeName",
                "Title",
                "The title of the product",
                "Detailed Information"
            )
        )
        Me.Properties.Add("StartItemID",
           New beldaVan.Core.Support.PropertyDefinition(
               "StartItemID",
               "Start Node",
               "The ID of the first node",
               "Detailed Information"
           )
        )
        Me.Properties.Add("ParentItemID",
            New beldaVan.Core.Support.PropertyDefinition(
                "ParentItemID",
                "Parent Node",
                "The ID of the parent node",
                "Detailed Information"
            )
        )
        Me.Properties.Add("SortOrder",
           New beldaVan.Core.Support.PropertyDefinition(
                "SortOrder",
                "Sort",
                "The order in which other trees apply to",
                "Detailed Information"
            )
        )
        Me.Properties.Add("PortalID",
            New beldaVan.Core.Support.PropertyDefinition(
                "PortalID",
                "Portal ID",
                "The portal the tree applies too",
                "Detailed Information"
            )
        )
        Me.Properties.Add("Release",
            New beldaVan.Core.Support.PropertyDefinition(
                "Release",
                "Status",
                "The current status for the product",
                "General Information"
            )
        )
        Me.Properties.Add("LastUpdated",
            New beldaVan.Core.Support.PropertyDefinition(
                "LastUpdated",
                "Last Updated",
                "The last time the order was modified",
                "Miscellaneous"
            )
        )
        Me.Properties.Add("NodeIcon",
            New beldaVan.Core.Support.PropertyDefinition(
                "NodeIcon",
                "Node Icon",
                "The graphic used to for node leaves",
                "Display Information"
            )
        )
        Me.Properties.Add("NodeClose",
            New beldaVan.Core.Support.PropertyDefinition(
                "NodeClose",
                "Node Closed",
                "The graphic used to for parent nodes when closed",
                "Display Information"
            )
        )
        Me.Properties.Add("NodeOpen",
            New beldaVan.Core.Support.PropertyDefinition(
                "NodeOpen",
                "Node Open",
                "The graphic used to for parent nodes when open",
                "Display Information"
            )
        )
        Me.Properties.Add("Filter",
            New beldaVan.Core.Support.PropertyDefinition(
                "Filter",
                "Filter Type",
                "The specific type to filter the tree by",
                "Detailed Information"
            )
        )
        Me.Properties.Add("NodeURL",
            New beldaVan.Core.Support.PropertyDefinition(
                "NodeURL",
                "URL",
                "The URL to reference for external links",
                "Link Information"
            )
        )
        Me.Properties.Add("AppendVars",
            New beldaVan.Core.Support.PropertyDefinition(
                "AppendVars",
                "Append Variables",
                "The variables to append to the link",
                "Link Information"
            )
        )
        Me.Properties.Add("NodeType",
            New beldaVan.Core.Support.PropertyDefinition(
                "NodeType",
                "Section Type",
                "The section type to apply to the link",
                "Link Information"
            )
        )
        Me.Properties.Add("NodeItemID",
            New beldaVan.Core.Support.PropertyDefinition(
                "NodeItemID",
                "Section Item",
                "The specific item the section type applies to",
                "Link Information"
            )
        )
        Me.Properties.Add("Selected",
            New beldaVan.Core.Support.PropertyDefinition(
                "Selected",
                "Selected State",
                "Whether the node is selected or not",
                "Link Information"
            )
        )
        Me.Properties.Add("Internal",
            New beldaVan.Core.Support.PropertyDefinition(
                "Internal",
                "Internal",
                "Whether the link is an internal or external reference",
                "Link Information"
            )
        )
        Me.Properties.Add("tabid",
            New beldaVan.Core.Support.PropertyDefinition(
                "tabid",
                "Tab ID",
                "The tab to have focus on links",
                "Link Information"
            )
        )
        Me.Properties.Add("elid",
            New beldaVan.Core.Support.PropertyDefinition(
                "elid",
                "Element ID",
                "The element to reference on links",
                "Link Information"
            )
        )
        ' Shares the title "Portal ID" with the PortalID entry, so both specs show the same title
        ' in a bag. They are told apart by category: PortalID is under Detailed Information and
        ' NodePortalID under Link Information.
        Me.Properties.Add("NodePortalID",
            New beldaVan.Core.Support.PropertyDefinition(
                "NodePortalID",
                "Portal ID",
                "The portal to call on links",
                "Link Information"
            )
        )
        Me.Properties.Add("EnableCounts",
            New beldaVan.Core.Support.PropertyDefinition(
                "EnableCounts",
                "Enable Counts",
                "Whether the node should append item counts",
                "Link Information"
            )
        )
        Me.Properties.Add("spCountType",
            New beldaVan.Core.Support.PropertyDefinition(
                "spCountType",
                "Stored Procedure",
                "The stored procedure to call for item counts",
                "Link Information"
            )
        )
        Me.Properties.Add("AuthorizedRoles",
            New beldaVan.Core.Support.PropertyDefinition(
                "AuthorizedRoles",
                "Authorized Roles",
                "The roles permitted to access",
                "General Information"
            )
        )

    End Sub

#Region "IConvertible Constructors"

    ''' <summary>
    ''' Reports TypeCode.Object because TreeItem is not one of the built-in primitive types. The
    ''' members below supply its converted values, all based on the ID except ToDateTime.
    ''' </summary>
    Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
        '
        ' Indicates the type of a value.
        '
        ' Return Value: TypeCode.Object. 
        '
        Return TypeCode.Object
    End Function

    ''' <summary>
    ''' An item with ID 0, or with a negative ID, converts to False, and ID 1 or above converts to
    ''' True. The provider is not used.
    ''' </summary>
    Public Function ToBoolean(ByVal provider As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
        '
        ' Returns the System.Boolean value for this instance of TreeItem.
        '
        ' Return Value: true if the ID of this instance is greater than zero; otherwise, false. 
        '
        If Me._IDTreeItem > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Convert.ToByte throws OverflowException for IDs outside 0 to 255. ID 255 gives 255, while ID
    ''' 300 or -1 fails. The provider is ignored.
    ''' </summary>
    Public Function ToByte(ByVal provider As IFormatProvider) As Byte Implements IConvertible.ToByte
        '
        ' Returns the System.Byte value for this instance of TreeItem.
        '
        ' Return Value: A System.Byte value for this instance.
        '
        Return Convert.ToByte(Me._IDTreeItem)
    End Function

    ''' <summary>
    ''' Convert.ToChar treats the ID as a UTF-16 code unit, so ID 65 gives 'A'. IDs below 0 or above
    ''' 65535 throw OverflowException.
    ''' </summary>
    Public Function ToChar(ByVal provider As IFormatProvider) As Char Implements IConvertible.ToChar
        '
        ' Returns the System.Char value for this instance of TreeItem.
        '
        ' Return Value: A System.Char value for this instance.
        '
        Return Convert.ToChar(Me._IDTreeItem)
    End Function

    ''' <summary>
    ''' The only conversion not based on the ID: it returns the LastUpdated value and ignores the
    ''' provider.
    ''' </summary>
    Function ToDateTime(ByVal provider As IFormatProvider) As DateTime Implements IConvertible.ToDateTime
        Return Me.LastUpdated
    End Function

    ''' <summary>
    ''' Decimal, Double, Int64 and Single can hold the range of every Int32 value, so these four
    ''' conversions succeed for any ID. Single keeps only 24 significant bits, so an ID above
    ''' 16777216, such as 16777217, can come back rounded.
    ''' </summary>
    Public Function ToDecimal(ByVal provider As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
        '
        ' ToDecimal: Returns the System.Decimal value for this instance of TreeItem.
        '
        ' Return Value: A System.Decimal value for this instance.
        '
        Return Convert.ToDecimal(Me._IDTreeItem)
    End Function

    Public Function ToDouble(ByVal provider As IFormatProvider) As Double Implements IConvertible.ToDouble
        '
        ' Returns the System.Double value for this instance of TreeItem.
        '
        'Return Value: A System.Double value for this instance.
        '
        Return Convert.ToDouble(Me._IDTreeItem)
    End Function

    ''' <summary>
    ''' Overflows for IDs outside -32768 to 32767; for example, ID 40000 throws OverflowException.
    ''' </summary>
    Public Function ToInt16(ByVal provider As IFormatProvider) As Short Implements IConvertible.ToInt16
        '
        ' Returns the System.Int16 value for this instance of an TreeItem.
        '
        'Return Value: A System.Int16 value for this instance.
        '
        Return Convert.ToInt16(Me._IDTreeItem)
    End Function

    ''' <summary>
    ''' Returns the field unchanged, so this is the only numeric conversion that needs no Convert
    ''' call.
    ''' </summary>
    Public Function ToInt32(ByVal provider As IFormatProvider) As Integer Implements IConvertible.ToInt32
        '
        ' Returns the System.Int32 value for this instance of TreeItem.
        '
        ' Return Value: A System.Int32 value for this instance.
        '
        Return Me._IDTreeItem
    End Function

    Public Function ToInt64(ByVal provider As IFormatProvider) As Long Implements IConvertible.ToInt64
        '
        ' Returns the System.Int64 value for this instance of TreeItem.
        '
        ' Return Value: A System.Int64 value for this instance.
        '
        Return Convert.ToInt64(Me._IDTreeItem)
    End Function

    ''' <summary>
    ''' SByte holds only -128 to 127, so a larger ID such as 200 throws OverflowException.
    ''' </summary>
    Public Function ToSByte(ByVal provider As IFormatProvider) As SByte Implements IConvertible.ToSByte
        '
        ' Returns the System.SByte value for this instance of TreeItem.
        '
        ' Return Value: A System.SByte value for this instance.
        '
        Return Convert.ToSByte(Me._IDTreeItem)
    End Function

    Public Function ToSingle(ByVal provider As IFormatProvider) As Single Implements IConvertible.ToSingle
        '
        ' Returns the System.Single value for this instance of TreeItem.
        '
        ' Return Value: A System.Single value for this instance.
        '
        Return Convert.ToSingle(Me._IDTreeItem)
    End Function

    ''' <summary>
    ''' Gives the same text as the parameterless ToString, for example "42". The provider is not
    ''' passed on, so Convert.ToString formats with the current culture.
    ''' </summary>
    Public Overloads Function ToString(ByVal provider As IFormatProvider) As String Implements IConvertible.ToString
        '
        ' Returns the System.String value for this instance of TreeItem.
        '
        ' Return Value: A System.String value for this instance.
        '
        Return Convert.ToString(Me._IDTreeItem)
    End Function

    ''' <summary>
    ''' Converts the ID, not the object, through Convert.ChangeType, so the Int32 rules apply.
    ''' Changing to String gives the ID text, while changing to DateTime throws
    ''' InvalidCastException, even though ToDateTime above returns LastUpdated. The provider is not
    ''' passed on.
    ''' </summary>
    Public Function ToType(ByVal conversionType As System.Type, ByVal provider As IFormatProvider) As Object Implements IConvertible.ToType
        '
        ' Returns the specified value type for this instance of TreeItem.
        '
        ' Return Value: A System.Object value of type conversionType.

        Return Convert.ChangeType(Me._IDTreeItem, conversionType)
    End Function

    ''' <summary>
    ''' Unsigned targets reject negative IDs, so ID -1 throws OverflowException. ToUInt16 also fails
    ''' for IDs above 65535, such as 70000.
    ''' </summary>
    Public Function ToUInt16(ByVal provider As IFormatProvider) As UShort Implements IConvertible.ToUInt16
        '
        ' Returns the System.UInt16 value for this instance of TreeItem.
        '
        ' Return Value: A System.UInt16 value for this instance.
        '
        Return Convert.ToUInt16(Me._IDTreeItem)
    End Function

    ''' <summary>
    ''' Accepts every ID from 0 upward, since UInt32 covers the whole non-negative Int32 range. Any
    ''' negative ID throws OverflowException.
    ''' </summary>
    Public Function ToUInt32(ByVal provider As IFormatProvider) As UInteger Implements IConvertible.ToUInt32
        '
        ' Returns the System.UInt32 value for this instance of TreeItem.
        '
        ' Return Value: A System.UInt32 value for this instance.
        '
        Return Convert.ToUInt32(Me._IDTreeItem)
    End Function

    ''' <summary>
    ''' Has the same effective range as ToUInt32: zero and above succeed, and any negative ID throws
    ''' OverflowException.
    ''' </summary>
    Public Function ToUInt64(ByVal provider As IFormatProvider) As ULong Implements IConvertible.ToUInt64
        '
        ' Returns the System.UInt64 value for this instance of TreeItem.
        '
        ' Return Value: A System.UInt64 value for this instance.
        '
        Return Convert.ToUInt64(Me._IDTreeItem)
    End Function

#End Region


End Class
End Namespace
