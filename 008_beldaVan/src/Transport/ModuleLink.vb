' Holds one module link record with eight fields (id, module id, tree item id, alternate title,
' sort, release, last updated, module list id) and moves them between the object, a DataSet table
' named "ModuleLink" and PropertyBag objects for property grids. Each property setter follows one
' pattern: skip equal values, report the change through PropertyChange so a handler can cancel it,
' then mark the object dirty and call Validate. The exchange methods first build an empty schema
' with CreateDataset, CreatePropertyBag or CreatePreviewBag, and then fill it by column or
' property name, so those names must stay the same across every method and LoadProperties. Every
' failure goes either to RaiseError, when ThrowErrors is set, or to the Exception Management
' Application Block's publisher, after which the method returns Nothing, False or an empty table.
' The IConvertible members convert the record id, except ToDateTime, which returns the
' last-updated time.
Imports beldaVan.Cache
Imports beldaVan.Core.Support

Namespace Transport
    ''' <summary>Handles Module Link Transportation</summary>
    ''' <remarks>Module Link Object</remarks>
    <Serializable(), System.Xml.Serialization.XmlRoot("ModuleLink")> Public Class ModuleLink
        Inherits Base
        Implements IConvertible

        ''' <summary>
        ''' Record id, which backs both ID and IDModuleLink; Equals, ToString and all the numeric
        ''' IConvertible conversions read it, and its default of zero makes ToBoolean return False
        ''' for a new instance.
        ''' </summary>
        Private _IDModuleLink As Integer = 0
        Private _ModulesID As Integer = 0
        Private _TreeItemID As Integer = 0
        ''' <summary>
        ''' Starts as an empty string, so a fresh instance writes an empty string into DataSet rows
        ''' and property bags.
        ''' </summary>
        Private _AltTitle As String = ""
        Private _Sort As Integer = 0
        Private _Release As Integer = 0
        ''' <summary>
        ''' Defaults to Now, the local time at construction, so each new instance carries its
        ''' creation time until a constructor, Fill or a setter replaces it.
        ''' </summary>
        Private _LastUpdated As DateTime = Now
        Private _ModuleListID As Integer = 0

#Region " Public Methods "
        ''' <summary>
        ''' Marks the object valid without checking any field; it runs at the end of every
        ''' constructor, Fill and each successful setter, so any rule added here applies on all of
        ''' those paths.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub

        ''' <summary>
        ''' FromDataSet and FromPropertyBag use this constructor to create new instances when they
        ''' fill arrays or a caller-supplied reference.
        ''' </summary>
        Public Sub New()
            MyBase.New("ModuleLink")
            Validate()
        End Sub

        ''' <summary>
        ''' Stores the given cache manager in the inherited Cache member before validating; the
        ''' ByRef parameter is never reassigned.
        ''' </summary>
        Public Sub New(ByRef aCache As CacheManager)
            MyBase.New("ModuleLink")
            Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Writes the fields directly rather than through the setters, so no PropertyChange is
        ''' raised and the dirty flag is not touched.
        ''' </summary>
        Public Sub New(ByVal IDModuleLink As Integer, ByVal ModulesID As Integer, ByVal TreeItemID As Integer, ByVal AltTitle As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal ModuleListID As Integer)
            MyBase.New("ModuleLink")
            _IDModuleLink = IDModuleLink
            _ModulesID = ModulesID
            _TreeItemID = TreeItemID
            _AltTitle = AltTitle
            _Sort = Sort
            _Release = Release
            _LastUpdated = LastUpdated
            _ModuleListID = ModuleListID
            Validate()
        End Sub

        ''' <summary>
        ''' Reloads an existing instance the same way as the full constructor, bypassing change
        ''' notification and the dirty flag; FromDataSet calls it once for each row.
        ''' </summary>
        Public Sub Fill(ByVal IDModuleLink As Integer, ByVal ModulesID As Integer, ByVal TreeItemID As Integer, ByVal AltTitle As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal ModuleListID As Integer)
            _IDModuleLink = IDModuleLink
            _ModulesID = ModulesID
            _TreeItemID = TreeItemID
            _AltTitle = AltTitle
            _Sort = Sort
            _Release = Release
            _LastUpdated = LastUpdated
            _ModuleListID = ModuleListID
            Validate()
        End Sub

        ''' <summary>
        ''' Returns the id as text, for example "42". Because it is declared Overloads and not
        ''' Overrides, a call made through a variable typed as Object or as the base class runs the
        ''' inherited ToString, not this one.
        ''' </summary>
        Public Overloads Function [ToString]() As String
            Return _IDModuleLink.ToString
        End Function

        ''' <summary>
        ''' Two objects are equal only when their runtime types match exactly and their ids match,
        ''' so instances of a derived type are never equal to a plain ModuleLink, and two unsaved
        ''' instances that both have id 0 compare equal.
        ''' </summary>
        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
                Return False
            End If

            Return (CType(obj, ModuleLink).IDModuleLink = Me.IDModuleLink)

        End Function

#End Region

#Region " Public Properties "
        ''' <summary>
        ''' Both ID and IDModuleLink change the id through this setter, which reports the change
        ''' under the name "IDModuleLink". XmlIgnore keeps the id from being written twice, because
        ''' IDModuleLink already carries it as an XML attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore(), System.ComponentModel.Browsable(false)> Public Overrides Property ID() As Integer
            Get
                Return _IDModuleLink
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _IDModuleLink Then
                    Dim Cancel As Boolean = False
                    ' The handler receives the new value and the old value while the field still
                    ' holds the old one, and it may set Cancel; after a cancel, both the field and
                    ' the dirty flag stay as they were.
                    Me.PropertyChange(Me, "IDModuleLink", Value, _IDModuleLink, Cancel)
                    If Cancel Then Exit Property
                    _IsDirty = True
                    _IDModuleLink = Value
                    Validate()
                End If
            End Set
        End Property

        <System.Xml.Serialization.XmlAttribute("IDModuleLink"), System.ComponentModel.Description("The unique id assigned to the record")> Public Property IDModuleLink() As Integer
            Get
                Return _IDModuleLink
            End Get
            Set(ByVal Value As Integer)
                ' Sends the value through ID, so the change rules and the notification for the id
                ' exist in one place only.
                ID = Value
            End Set
        End Property
        <System.Xml.Serialization.XmlAttribute("ModulesID"), System.ComponentModel.Description("")> Public Property ModulesID() As Integer
            Get
                Return _ModulesID
            End Get
            Set(ByVal Value As Integer)
                ' Equal values return early, so assigning the current value never raises
                ' PropertyChange or marks the object dirty.
                If Not Value = _ModulesID Then
                    Dim Cancel As Boolean = False
                    Me.PropertyChange(Me, "ModulesID", Value, _ModulesID, Cancel)
                    If Cancel Then Exit Property
                    ' The dirty flag is set before the field changes and before Validate runs; all
                    ' setters keep this order.
                    _IsDirty = True
                    _ModulesID = Value
                    Validate()
                End If
            End Set
        End Property
        <System.Xml.Serialization.XmlAttribute("TreeItemID"), System.ComponentModel.Description("")> Public Property TreeItemID() As Integer
            Get
                Return _TreeItemID
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _TreeItemID Then
                    Dim Cancel As Boolean = False
                    Me.PropertyChange(Me, "TreeItemID", Value, _TreeItemID, Cancel)
                    If Cancel Then Exit Property
                    _IsDirty = True
                    _TreeItemID = Value
                    Validate()
                End If
            End Set
        End Property
        <System.Xml.Serialization.XmlAttribute("AltTitle"), System.ComponentModel.Description("")> Public Property AltTitle() As String
            Get
                Return _AltTitle
            End Get
            Set(ByVal Value As String)
                ' VB string equality treats Nothing as an empty string, so assigning Nothing while
                ' the title is empty counts as no change and raises nothing.
                If Not Value = _AltTitle Then
                    Dim Cancel As Boolean = False
                    Me.PropertyChange(Me, "AltTitle", Value, _AltTitle, Cancel)
                    If Cancel Then Exit Property
                    _IsDirty = True
                    _AltTitle = Value
                    Validate()
                End If
            End Set
        End Property
        <System.Xml.Serialization.XmlAttribute("Sort"), System.ComponentModel.Description("")> Public Property Sort() As Integer
            Get
                Return _Sort
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _Sort Then
                    Dim Cancel As Boolean = False
                    Me.PropertyChange(Me, "Sort", Value, _Sort, Cancel)
                    If Cancel Then Exit Property
                    _IsDirty = True
                    _Sort = Value
                    Validate()
                End If
            End Set
        End Property
        <System.Xml.Serialization.XmlAttribute("Release"), System.ComponentModel.Description("")> Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _Release Then
                    Dim Cancel As Boolean = False
                    Me.PropertyChange(Me, "Release", Value, _Release, Cancel)
                    If Cancel Then Exit Property
                    _IsDirty = True
                    _Release = Value
                    Validate()
                End If
            End Set
        End Property

        <System.Xml.Serialization.XmlAttribute("LastUpdated"), System.ComponentModel.Description("The last time the record was updated")> Public Property LastUpdated() As DateTime
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As DateTime)
                ' DateTime equality compares ticks, so a value that differs only in its Kind still
                ' counts as equal. No other setter updates this field automatically.
                If Not Value = _LastUpdated Then
                    Dim Cancel As Boolean = False
                    Me.PropertyChange(Me, "LastUpdated", Value, _LastUpdated, Cancel)
                    If Cancel Then Exit Property
                    _IsDirty = True
                    _LastUpdated = Value
                    Validate()
                End If
            End Set
        End Property
        <System.Xml.Serialization.XmlAttribute("ModuleListID"), System.ComponentModel.Description("")> Public Property ModuleListID() As Integer
            Get
                Return _ModuleListID
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _ModuleListID Then
                    Dim Cancel As Boolean = False
                    Me.PropertyChange(Me, "ModuleListID", Value, _ModuleListID, Cancel)
                    If Cancel Then Exit Property
                    _IsDirty = True
                    _ModuleListID = Value
                    Validate()
                End If
            End Set
        End Property

#End Region

#Region " Public Methods (Exchange) "
        ''' <summary>
        ''' Without an array, the method writes one row from this instance's fields. With an array,
        ''' it writes one row for each element and ignores this instance's own values, and an empty
        ''' array gives an empty table. IDModuleLink is the primary key, so two elements with the
        ''' same id make Rows.Add throw and the method return Nothing. The array is only read.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objModuleLink() As ModuleLink = Nothing) As System.Data.DataSet
            Dim objModuleLinkTemp As ModuleLink
            Dim dsModuleLink As System.Data.DataSet
            Try
                ' CreateDataset replaces dsModuleLink through ByRef with a new DataSet that
                ' already has the typed columns and the key; if it returns False, the method
                ' returns Nothing.
                If CreateDataset(dsModuleLink) Then
                    If objModuleLink Is Nothing Then
                        Dim row As System.Data.DataRow = dsModuleLink.Tables("ModuleLink").NewRow
                        row("IDModuleLink") = _IDModuleLink
                        row("ModulesID") = _ModulesID
                        row("TreeItemID") = _TreeItemID
                        row("AltTitle") = _AltTitle
                        row("Sort") = _Sort
                        row("Release") = _Release
                        row("LastUpdated") = _LastUpdated
                        row("ModuleListID") = _ModuleListID
                        dsModuleLink.Tables("ModuleLink").Rows.Add(row)
                    Else
                        For Each objModuleLinkTemp In objModuleLink
                            Dim row As System.Data.DataRow = dsModuleLink.Tables("ModuleLink").NewRow
                            ' Reads ID, which returns the same field as IDModuleLink.
                            row("IDModuleLink") = objModuleLinkTemp.ID
                            row("ModulesID") = objModuleLinkTemp.ModulesID
                            row("TreeItemID") = objModuleLinkTemp.TreeItemID
                            row("AltTitle") = objModuleLinkTemp.AltTitle
                            row("Sort") = objModuleLinkTemp.Sort
                            row("Release") = objModuleLinkTemp.Release
                            row("LastUpdated") = objModuleLinkTemp.LastUpdated
                            row("ModuleListID") = objModuleLinkTemp.ModuleListID
                            dsModuleLink.Tables("ModuleLink").Rows.Add(row)
                        Next
                    End If
                    Return dsModuleLink
                End If
            Catch ex As Exception
                ' When ThrowErrors is set, RaiseError handles the exception; if RaiseError returns
                ' without throwing, control falls through to the final Return Nothing.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Reads the table at TableIndex through a default DataView, which lists the current rows
        ''' in table order. A Nothing array selects single mode, which loads the first row into this
        ''' instance's fields directly, without PropertyChange, the dirty flag or Validate; to get
        ''' one object per row, the caller must pass a non-Nothing array, even an empty one. An
        ''' empty table sets the array to Nothing and returns False.
        ''' </summary>
        Public Function FromDataSet(ByRef dsModuleLink As System.Data.DataSet, Optional ByRef objModuleLink() As ModuleLink = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            If dsModuleLink Is Nothing Then Return False
            Dim success As Boolean = True
            Try
                Dim dv As New System.Data.DataView(dsModuleLink.Tables(TableIndex))
                If dv.Count > 0 Then
                    Dim i As Integer = 0
                    If objModuleLink Is Nothing Then
                        Dim row As System.Data.DataRowView = dv.Item(0)
                        ' A DBNull in any column makes the CType call throw; the method then
                        ' returns False, and fields assigned before that column keep their new
                        ' values.
                        _IDModuleLink = CType(row("IDModuleLink"), Integer)
                        _ModulesID = CType(row("ModulesID"), Integer)
                        _TreeItemID = CType(row("TreeItemID"), Integer)
                        _AltTitle = CType(row("AltTitle"), String)
                        _Sort = CType(row("Sort"), Integer)
                        _Release = CType(row("Release"), Integer)
                        _LastUpdated = CType(row("LastUpdated"), Date)
                        _ModuleListID = CType(row("ModuleListID"), Integer)
                    Else
                        ' ReDim without Preserve discards whatever the caller's array held. For
                        ' example, with three rows the array gets indexes 0 to 2, and i steps
                        ' through 0, 1 and 2.
                        ReDim objModuleLink(dv.Count - 1)
                        For Each row As System.Data.DataRowView In dv
                            objModuleLink(i) = New ModuleLink
                            ' Fill bypasses the setters, so the new objects start clean and raise
                            ' no change events.
                            objModuleLink(i).Fill(CType(row("IDModuleLink"), Integer), CType(row("ModulesID"), Integer), CType(row("TreeItemID"), Integer), CType(row("AltTitle"), String), CType(row("Sort"), Integer), CType(row("Release"), Integer), CType(row("LastUpdated"), Date), CType(row("ModuleListID"), Integer))
                            i = i + 1
                        Next
                    End If
                Else
                    objModuleLink = Nothing
                    success = False
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return False
            End Try
            Return success
        End Function

        ''' <summary>
        ''' Always builds a new DataSet containing one table, "ModuleLink", with eight columns whose
        ''' names and types match the ones ToDataSet and FromDataSet use. It returns True, or False
        ''' after the error handling, and any DataSet the caller passed in is replaced.
        ''' </summary>
        Public Function CreateDataset(ByRef dsModuleLink As System.Data.DataSet) As Boolean
            Dim success As Boolean = True
            Try
                dsModuleLink = New System.Data.DataSet
                Dim myTable As System.Data.DataTable = dsModuleLink.Tables.Add("ModuleLink")
                Dim PKColumn As System.Data.DataColumn = myTable.Columns.Add("IDModuleLink", System.Type.GetType("System.Int32"))
                myTable.Columns.Add("ModulesID", System.Type.GetType("System.Int32"))
                myTable.Columns.Add("TreeItemID", System.Type.GetType("System.Int32"))
                myTable.Columns.Add("AltTitle", System.Type.GetType("System.String"))
                myTable.Columns.Add("Sort", System.Type.GetType("System.Int32"))
                myTable.Columns.Add("Release", System.Type.GetType("System.Int32"))
                myTable.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
                myTable.Columns.Add("ModuleListID", System.Type.GetType("System.Int32"))
                ' The primary key makes IDModuleLink unique and non-null, so Rows.Add throws for a
                ' duplicate id.
                myTable.PrimaryKey = New System.Data.DataColumn() {PKColumn}
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return False
            End Try
            Return success
        End Function
#End Region

#Region " Public Methods (PropertyBag) "
        ''' <summary>
        ''' Builds the bag schema, then sets initial values from this instance or, when an object is
        ''' given, from that object's properties. A schema failure returns Nothing before any value
        ''' is set.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objModuleLink As ModuleLink = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                Dim pbModuleLink As PropertyBag
                ' CreatePropertyBag assigns pbModuleLink through ByRef and returns the same
                ' reference, so a Nothing result means the bag could not be built.
                If CreatePropertyBag(pbModuleLink, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                If objModuleLink Is Nothing Then
                    pbModuleLink.Properties.Item("IDModuleLink").InitializeValues(_IDModuleLink)
                    pbModuleLink.Properties.Item("ModulesID").InitializeValues(_ModulesID)
                    pbModuleLink.Properties.Item("TreeItemID").InitializeValues(_TreeItemID)
                    pbModuleLink.Properties.Item("AltTitle").InitializeValues(_AltTitle)
                    pbModuleLink.Properties.Item("Sort").InitializeValues(_Sort)
                    pbModuleLink.Properties.Item("Release").InitializeValues(_Release)
                    pbModuleLink.Properties.Item("LastUpdated").InitializeValues(_LastUpdated)
                    pbModuleLink.Properties.Item("ModuleListID").InitializeValues(_ModuleListID)
                Else
                    pbModuleLink.Properties.Item("IDModuleLink").InitializeValues(objModuleLink.IDModuleLink)
                    pbModuleLink.Properties.Item("ModulesID").InitializeValues(objModuleLink.ModulesID)
                    pbModuleLink.Properties.Item("TreeItemID").InitializeValues(objModuleLink.TreeItemID)
                    pbModuleLink.Properties.Item("AltTitle").InitializeValues(objModuleLink.AltTitle)
                    pbModuleLink.Properties.Item("Sort").InitializeValues(objModuleLink.Sort)
                    pbModuleLink.Properties.Item("Release").InitializeValues(objModuleLink.Release)
                    pbModuleLink.Properties.Item("LastUpdated").InitializeValues(objModuleLink.LastUpdated)
                    pbModuleLink.Properties.Item("ModuleListID").InitializeValues(objModuleLink.ModuleListID)
                End If
                Return pbModuleLink
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' A Nothing DataSet returns a schema-only bag whose default property is IDModuleLink, and
        ''' the given DefaultProperty and DisplayProperty are ignored in that case. When RowIndex is
        ''' past the end, the bag comes back with its schema but no values; for example, a table
        ''' with 2 rows and RowIndex 2 fails the 2 &gt; 2 test.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsModuleLink As System.Data.DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            If dsModuleLink Is Nothing Then Return CreatePropertyBag(Nothing, Nothing, Nothing)
            Dim success As Boolean = True
            Try
                Dim pbModuleLink As PropertyBag
                If CreatePropertyBag(pbModuleLink, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim dv As New System.Data.DataView(dsModuleLink.Tables(TableIndex))
                ' A negative RowIndex passes this test, and the dv.Item call then throws, so the
                ' method returns Nothing through the error handler.
                If dv.Count > RowIndex Then
                    Dim dr As System.Data.DataRowView = dv.Item(RowIndex)
                    pbModuleLink.Properties.Item("IDModuleLink").InitializeValues(dr("IDModuleLink"))
                    pbModuleLink.Properties.Item("ModulesID").InitializeValues(dr("ModulesID"))
                    pbModuleLink.Properties.Item("TreeItemID").InitializeValues(dr("TreeItemID"))
                    pbModuleLink.Properties.Item("AltTitle").InitializeValues(dr("AltTitle"))
                    pbModuleLink.Properties.Item("Sort").InitializeValues(dr("Sort"))
                    pbModuleLink.Properties.Item("Release").InitializeValues(dr("Release"))
                    pbModuleLink.Properties.Item("LastUpdated").InitializeValues(dr("LastUpdated"))
                    pbModuleLink.Properties.Item("ModuleListID").InitializeValues(dr("ModuleListID"))
                End If
                Return pbModuleLink
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Works like the DataSet overload of ToPropertyBag, but builds the schema with
        ''' CreatePreviewBag and passes True, so the bag is read-only. A Nothing DataSet still
        ''' returns a bag from CreatePropertyBag, not a preview bag.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsModuleLink As System.Data.DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            If dsModuleLink Is Nothing Then Return CreatePropertyBag(Nothing, Nothing, Nothing)
            Dim success As Boolean = True
            Try
                Dim pbModuleLink As PropertyBag
                If CreatePreviewBag(pbModuleLink, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim dv As New System.Data.DataView(dsModuleLink.Tables(TableIndex))
                If dv.Count > RowIndex Then
                    Dim dr As System.Data.DataRowView = dv.Item(RowIndex)
                    pbModuleLink.Properties.Item("IDModuleLink").InitializeValues(dr("IDModuleLink"))
                    pbModuleLink.Properties.Item("ModulesID").InitializeValues(dr("ModulesID"))
                    pbModuleLink.Properties.Item("TreeItemID").InitializeValues(dr("TreeItemID"))
                    pbModuleLink.Properties.Item("AltTitle").InitializeValues(dr("AltTitle"))
                    pbModuleLink.Properties.Item("Sort").InitializeValues(dr("Sort"))
                    pbModuleLink.Properties.Item("Release").InitializeValues(dr("Release"))
                    pbModuleLink.Properties.Item("LastUpdated").InitializeValues(dr("LastUpdated"))
                    pbModuleLink.Properties.Item("ModuleListID").InitializeValues(dr("ModuleListID"))
                End If
                Return pbModuleLink
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Builds one read-only preview bag for each view row and uses the bag itself as the
        ''' Hashtable key; the value is the row's id, or the matching aHash entry's value when one
        ''' exists. Hashtable order is unspecified, so row order is lost. A Nothing DataSet returns
        ''' an empty table, a schema failure partway through returns Nothing, and an exception
        ''' returns a new empty table.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsModuleLink As System.Data.DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As System.Collections.Hashtable
            Dim ht As New System.Collections.Hashtable
            If dsModuleLink Is Nothing Then Return ht
            Try
                Dim dv As New System.Data.DataView(dsModuleLink.Tables(TableIndex))
                Dim dr As System.Data.DataRowView
                For Each dr In dv
                    Dim pbModuleLink As PropertyBag
                    If CreatePreviewBag(pbModuleLink, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    pbModuleLink.Properties.Item("IDModuleLink").InitializeValues(dr("IDModuleLink"))
                    pbModuleLink.Properties.Item("ModulesID").InitializeValues(dr("ModulesID"))
                    pbModuleLink.Properties.Item("TreeItemID").InitializeValues(dr("TreeItemID"))
                    pbModuleLink.Properties.Item("AltTitle").InitializeValues(dr("AltTitle"))
                    pbModuleLink.Properties.Item("Sort").InitializeValues(dr("Sort"))
                    pbModuleLink.Properties.Item("Release").InitializeValues(dr("Release"))
                    pbModuleLink.Properties.Item("LastUpdated").InitializeValues(dr("LastUpdated"))
                    pbModuleLink.Properties.Item("ModuleListID").InitializeValues(dr("ModuleListID"))
                    ' The id is turned into a string to match aHash's keys; for example, id 7
                    ' looks up "7", and if that key exists, the value stored is that entry's value
                    ' instead of 7.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(dr("IDModuleLink"), String)) Then
                        ht.Add(pbModuleLink, aHash.Item(CType(dr("IDModuleLink"), String)).value)
                    Else
                        ht.Add(pbModuleLink, dr("IDModuleLink"))
                    End If
                Next
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return New System.Collections.Hashtable
            End Try

            Return ht
        End Function

        ''' <summary>
        ''' Copies bag values into this instance's fields directly, or, when an object is given,
        ''' through that object's property setters, which raise PropertyChange, honor cancels and
        ''' mark the object dirty. A cancelled field still leaves the result True. A Nothing bag
        ''' returns False, and a conversion failure partway through keeps the fields already copied
        ''' and returns False.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbModuleLink As PropertyBag, Optional ByRef objModuleLink As ModuleLink = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            If pbModuleLink Is Nothing Then Return False
            Dim success As Boolean = True
            Try
                ' With CreateIfNothing set and no object passed in, a new ModuleLink is created
                ' and handed back through ByRef, and this instance is left unchanged.
                If CreateIfNothing And objModuleLink Is Nothing Then objModuleLink = New ModuleLink
                If objModuleLink Is Nothing Then
                    _IDModuleLink = CType(pbModuleLink.Properties.Item("IDModuleLink").Value, Integer)
                    _ModulesID = pbModuleLink.Properties.Item("ModulesID").RawValue.ToInt32
                    _TreeItemID = pbModuleLink.Properties.Item("TreeItemID").RawValue.ToInt32
                    _AltTitle = CType(pbModuleLink.Properties.Item("AltTitle").Value, String)
                    _Sort = CType(pbModuleLink.Properties.Item("Sort").Value, Integer)
                    _Release = CType(pbModuleLink.Properties.Item("Release").Value, Integer)
                    _LastUpdated = CType(pbModuleLink.Properties.Item("LastUpdated").Value, Date)
                    _ModuleListID = pbModuleLink.Properties.Item("ModuleListID").RawValue.ToInt32
                Else
                    ' Setting IDModuleLink goes through ID, so the change is reported under the
                    ' name "IDModuleLink".
                    objModuleLink.IDModuleLink = CType(pbModuleLink.Properties.Item("IDModuleLink").Value, Integer)
                    objModuleLink.ModulesID = pbModuleLink.Properties.Item("ModulesID").RawValue.ToInt32
                    objModuleLink.TreeItemID = pbModuleLink.Properties.Item("TreeItemID").RawValue.ToInt32
                    objModuleLink.AltTitle = CType(pbModuleLink.Properties.Item("AltTitle").Value, String)
                    objModuleLink.Sort = CType(pbModuleLink.Properties.Item("Sort").Value, Integer)
                    objModuleLink.Release = CType(pbModuleLink.Properties.Item("Release").Value, Integer)
                    objModuleLink.LastUpdated = CType(pbModuleLink.Properties.Item("LastUpdated").Value, Date)
                    objModuleLink.ModuleListID = pbModuleLink.Properties.Item("ModuleListID").RawValue.ToInt32
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                success = False
            End Try
            Return success
        End Function

        ''' <summary>
        ''' Creates a new bag with eight property specs in a fixed order, taking their titles,
        ''' categories and descriptions from the Properties entries that LoadProperties registers
        ''' under the same names. DefaultProperty falls back to "IDModuleLink"; DisplayProperty is
        ''' copied as given, even when it is Nothing. On failure, pbBag is set to Nothing and
        ''' returned.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                pbBag = New PropertyBag
                Dim propSpec As PropertySpec = New PropertySpec("IDModuleLink", Properties.Item("IDModuleLink").Title, GetType(System.Int32), Properties.Item("IDModuleLink").Category, Properties.Item("IDModuleLink").Description)
                ' Only the id spec is read-only, so a grid can edit every field except the key.
                propSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDModuleLink"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(propSpec)
                propSpec = New PropertySpec("ModulesID", Properties.Item("ModulesID").Title, GetType(System.Int32), Properties.Item("ModulesID").Category, Properties.Item("ModulesID").Description)
                pbBag.Properties.Add(propSpec)
                propSpec = New PropertySpec("TreeItemID", Properties.Item("TreeItemID").Title, GetType(System.Int32), Properties.Item("TreeItemID").Category, Properties.Item("TreeItemID").Description)
                pbBag.Properties.Add(propSpec)
                ' AltTitle uses PropertyTextSpec with an extra True argument, unlike the plain
                ' PropertySpec used for every other field.
                propSpec = New PropertyTextSpec("AltTitle", Properties.Item("AltTitle").Title, GetType(System.String), Properties.Item("AltTitle").Category, Properties.Item("AltTitle").Description, True)
                pbBag.Properties.Add(propSpec)
                propSpec = New PropertySpec("Sort", Properties.Item("Sort").Title, GetType(System.Int32), Properties.Item("Sort").Category, Properties.Item("Sort").Description)
                pbBag.Properties.Add(propSpec)
                propSpec = New PropertySpec("Release", Properties.Item("Release").Title, GetType(System.Int32), Properties.Item("Release").Category, Properties.Item("Release").Description)
                pbBag.Properties.Add(propSpec)
                propSpec = New PropertySpec("LastUpdated", Properties.Item("LastUpdated").Title, GetType(System.DateTime), Properties.Item("LastUpdated").Category, Properties.Item("LastUpdated").Description)
                pbBag.Properties.Add(propSpec)
                propSpec = New PropertySpec("ModuleListID", Properties.Item("ModuleListID").Title, GetType(System.Int32), Properties.Item("ModuleListID").Category, Properties.Item("ModuleListID").Description)
                pbBag.Properties.Add(propSpec)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Builds the same eight specs as CreatePropertyBag and then sets the bag-wide IsReadOnly
        ''' flag, True by default. A spec added or renamed here must also change in
        ''' CreatePropertyBag and in every method that sets bag values by name.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                pbBag = New PropertyBag
                Dim propSpec As PropertySpec = New PropertySpec("IDModuleLink", Properties.Item("IDModuleLink").Title, GetType(System.Int32), Properties.Item("IDModuleLink").Category, Properties.Item("IDModuleLink").Description)
                propSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDModuleLink"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(propSpec)
                propSpec = New PropertySpec("ModulesID", Properties.Item("ModulesID").Title, GetType(System.Int32), Properties.Item("ModulesID").Category, Properties.Item("ModulesID").Description)
                pbBag.Properties.Add(propSpec)
                propSpec = New PropertySpec("TreeItemID", Properties.Item("TreeItemID").Title, GetType(System.Int32), Properties.Item("TreeItemID").Category, Properties.Item("TreeItemID").Description)
                pbBag.Properties.Add(propSpec)
                propSpec = New PropertyTextSpec("AltTitle", Properties.Item("AltTitle").Title, GetType(System.String), Properties.Item("AltTitle").Category, Properties.Item("AltTitle").Description, True)
                pbBag.Properties.Add(propSpec)
                propSpec = New PropertySpec("Sort", Properties.Item("Sort").Title, GetType(System.Int32), Properties.Item("Sort").Category, Properties.Item("Sort").Description)
                pbBag.Properties.Add(propSpec)
                propSpec = New PropertySpec("Release", Properties.Item("Release").Title, GetType(System.Int32), Properties.Item("Release").Category, Properties.Item("Release").Description)
                pbBag.Properties.Add(propSpec)
                propSpec = New PropertySpec("LastUpdated", Properties.Item("LastUpdated").Title, GetType(System.DateTime), Properties.Item("LastUpdated").Category, Properties.Item("LastUpdated").Description)
                pbBag.Properties.Add(propSpec)
                propSpec = New PropertySpec("ModuleListID", Properties.Item("ModuleListID").Title, GetType(System.Int32), Properties.Item("ModuleListID").Category, Properties.Item("ModuleListID").Description)
                pbBag.Properties.Add(propSpec)
                ' Runs only after all specs have been added; if anything earlier throws, the bag
                ' is set to Nothing instead.
                pbBag.IsReadOnly = IsReadOnly
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                pbBag = Nothing
            End Try
            Return pbBag
        End Function
#End Region

#Region " Protected Methods "

        ''' <summary>
        ''' Registers a definition for each field under the same names that the DataSet columns and
        ''' bag specs use, because CreatePropertyBag and CreatePreviewBag look up titles, categories
        ''' and descriptions by those keys. IDModuleLink, ModulesID and ModuleListID are registered
        ''' with only a name, while the others also carry display text.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Properties.Add("IDModuleLink", New PropertyDefinition("IDModuleLink"))
            Properties.Add("ModulesID", New PropertyDefinition("ModulesID"))
            Properties.Add("TreeItemID", New PropertyDefinition("TreeItemID", "Folder", "The folder this link is associated with", "General Information"))
            Properties.Add("AltTitle", New PropertyDefinition("AltTitle", "Title", "The title to use for this specific instance", "Override Information"))
            Properties.Add("Sort", New PropertyDefinition("Sort", "Sort Order", "The placement compared to other items in this folder", "General Information"))
            Properties.Add("Release", New PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
            Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
            Properties.Add("ModuleListID", New PropertyDefinition("ModuleListID"))
        End Sub
#End Region

#Region " IConvertible Implemented Methods "
        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            ' Reporting TypeCode.Object makes the Convert routines call the interface methods
            ' below instead of treating the object as a primitive value.
            Return TypeCode.Object
        End Function

        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            ' Only a positive id gives True; for example, a new instance with id 0 and a record
            ' with id -1 both give False.
            If _IDModuleLink > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            ' Convert.ToByte throws OverflowException for ids outside 0 to 255, for example 300;
            ' ToSByte, ToInt16 and the unsigned conversions below also throw when the id is
            ' outside their ranges.
            Return Convert.ToByte(_IDModuleLink)
        End Function

        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            ' Gives the character whose code equals the id, for example 65 becomes "A"; a negative
            ' id or one above 65535 throws OverflowException.
            Return Convert.ToChar(_IDModuleLink)
        End Function

        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
            ' The only conversion based on LastUpdated rather than the id.
            Return _LastUpdated
        End Function

        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDModuleLink)
        End Function

        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return Convert.ToDouble(_IDModuleLink)
        End Function

        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            Return Convert.ToInt16(_IDModuleLink)
        End Function

        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            ' Returns the id as it is; this method and all the other conversions ignore the
            ' provider argument.
            Return _IDModuleLink
        End Function

        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(_IDModuleLink)
        End Function

        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            Return Convert.ToSByte(_IDModuleLink)
        End Function

        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            Return Convert.ToSingle(_IDModuleLink)
        End Function

        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            ' Formats the id with the current culture, ignoring the provider passed in, so 42
            ' becomes "42".
            Return Convert.ToString(_IDModuleLink)
        End Function

        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            ' Converts the boxed id with Convert.ChangeType, so String gives "42" for id 42 and
            ' Boolean gives True for any nonzero id, including -1, where ToBoolean gives False. A
            ' target type that Int32 cannot convert to, such as ModuleLink, throws
            ' InvalidCastException.
            Return Convert.ChangeType(_IDModuleLink, conversionType)
        End Function

        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            ' A negative id throws OverflowException here and in the other unsigned conversions.
            Return Convert.ToUInt16(_IDModuleLink)
        End Function

        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDModuleLink)
        End Function

        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDModuleLink)
        End Function

#End Region
    End Class
End Namespace
