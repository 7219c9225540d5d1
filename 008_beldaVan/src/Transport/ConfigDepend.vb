' Represents one ConfigDepend record as a change-tracked object and moves its eleven fields
' between that object, an ADO.NET DataSet table and PropertyBag collections used for editing or
' preview. Values come in through the constructors, Fill, FromDataSet or FromPropertyBag and go
' out through ToDataSet, ToPropertyBag, ToPreviewBag and ToPreviewBags. All of these use the same
' column and property names, so CreateDataset, LoadProperties and the bag builders must stay in
' step. Property setters send each change through the inherited PropertyChange hook, which can
' cancel it, and mark the object dirty. Fill, the full constructor and the paths that load Me
' write the private fields directly instead. Most IConvertible members convert the record id.
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Namespace Transport
''' <summary>
''' Serializable and XmlRoot let binary and XML serializers write instances. Each of the eleven
''' field properties carries XmlAttribute, so the XML form is one ConfigDepend element with one
''' attribute per field, and ID itself is left out by XmlIgnore.
''' </summary>
<Serializable(), System.Xml.Serialization.XmlRoot("ConfigDepend")> Public Class ConfigDepend
Inherits Base
Implements IConvertible
#Region "Member Variables"
''' <summary>
''' This is the record key. Equals, ToString, the numeric IConvertible conversions, the DataSet
''' primary key and the preview display-text lookup all read it.
''' </summary>
Private _IDConfigDepend As Integer = 0 'The unique id assigned to the record
Private _ConfigID As Integer = 0
Private _Title As String = ""
Private _Name As String = ""
Private _qpGUID As String = ""
Private _cMajor As Integer = 0
Private _cMinor As Integer = 0
Private _cRev As Integer = 0
''' <summary>
''' Starts as the construction time, so a new instance carries the current local time until a
''' constructor argument, Fill, FromDataSet or FromPropertyBag replaces it.
''' </summary>
Private _LastUpdated As DateTime = Now 'The last time the record was updated
Private _Description As String = ""
Private _Notes As String = ""
#End Region

#Region "Constructors"
''' <summary>
''' Runs after every constructor, after Fill and after every accepted property change. As written it
''' sets _Valid to True for any combination of values, so a rule added here runs on each of those
''' paths.
''' </summary>
Public Overrides Sub Validate()

    'Add additional validation on the data here
    _Valid = True

End Sub
''' <summary>
''' Each constructor passes the literal "ConfigDepend" to Base first, so the base setup is complete
''' before any field is touched or Validate runs.
''' </summary>
Public Sub New()
    MyBase.New("ConfigDepend")
    Validate()
End Sub
''' <summary>
''' Stores the supplied cache on the inherited Cache property before validation. ByRef would allow
''' the caller's variable to be reassigned, but this body only reads it.
''' </summary>
Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
    MyBase.New("ConfigDepend")
    Me.Cache = aCache
    Validate()
End Sub
''' <summary>
''' Assigns the fields directly rather than through the properties. Construction therefore raises no
''' PropertyChange notification, and this constructor does not set _IsDirty.
''' </summary>
Public Sub New(ByVal IDConfigDepend As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer, ByVal LastUpdated As DateTime, ByVal Description As String, ByVal Notes As String)
    MyBase.New("ConfigDepend")

    'Initialize the values
    _IDConfigDepend = IDConfigDepend
    _ConfigID = ConfigID
    _Title = Title
    _Name = Name
    _qpGUID = qpGUID
    _cMajor = cMajor
    _cMinor = cMinor
    _cRev = cRev
    _LastUpdated = LastUpdated
    _Description = Description
    _Notes = Notes

    Validate()
End Sub
''' <summary>
''' Repeats the full constructor's assignments on an existing instance; FromDataSet uses it to load
''' array elements. Because the setters are bypassed, no change can be cancelled and _IsDirty is not
''' set here.
''' </summary>
Overloads Sub Fill(ByVal IDConfigDepend As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer, ByVal LastUpdated As DateTime, ByVal Description As String, ByVal Notes As String)

    'Initialize the values
    _IDConfigDepend = IDConfigDepend
    _ConfigID = ConfigID
    _Title = Title
    _Name = Name
    _qpGUID = qpGUID
    _cMajor = cMajor
    _cMinor = cMinor
    _cRev = cRev
    _LastUpdated = LastUpdated
    _Description = Description
    _Notes = Notes

    Validate()
End Sub
'Return the string representation of the item
Overloads Function ToString() As String
    ' Only the id becomes the text, so a record with id 42 renders as "42" whatever its Title. The
    ' provider overload further down gives the same result through Convert.ToString.
    Return _IDConfigDepend.ToString
End Function
#End Region

#Region "Methods"
''' <summary>
''' Two instances are equal when they have exactly the same runtime type and the same id, and all
''' other fields are ignored. For example, id 5 titled "A" equals id 5 titled "B", but an instance
''' of a derived type with id 5 is not equal because GetType differs.
''' </summary>
Public Overrides Function Equals(ByVal obj As Object) As Boolean
    'This performs specific equality checks for this object
    If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
        Return False
    End If

    ' DirectCast cannot fail here, because the type check above has already proved that obj is a
    ' ConfigDepend.
    Return (DirectCast(obj, ConfigDepend).IDConfigDepend = Me.IDConfigDepend)
End Function
#End Region

#Region "Properties"
''' <summary>
''' Browsable(False) hides ID from property grids, and XmlIgnore keeps it out of XML because
''' IDConfigDepend already writes the same value as an attribute. ID overrides the base key property
''' and holds the change logic that IDConfigDepend delegates to.
''' </summary>
<System.ComponentModel.Browsable(False), System.Xml.Serialization.XmlIgnore()> _
Public Overrides Property ID() As Integer
    Get
        Return _IDConfigDepend
    End Get
    Set(ByVal Value As Integer)
        'Assign the value to the ID property
        If Value <> _IDConfigDepend Then
            ' Assigning the current value does nothing: no notification and no dirty flag.
            ' Otherwise blnCancel starts False and PropertyChange receives the new and old values;
            ' if blnCancel is True after the call, the field keeps its old value.
            Dim blnCancel As Boolean = False
            ' The notification carries the name "IDConfigDepend", matching the XML attribute and
            ' the column name rather than "ID".
            Me.PropertyChange(Me, "IDConfigDepend", Value, _IDConfigDepend, blnCancel)
            If Not blnCancel Then
                ' The dirty flag is set only when the change is accepted. Validate runs after the
                ' new value is stored, so it sees the updated state.
                _IsDirty = True
                _IDConfigDepend = Value
                Validate()
            End If
        End If
    End Set
End Property
''' <summary>
''' Because this setter routes through ID, both names share one change path, and any change to the
''' ID logic also applies here.
''' </summary>
<System.Xml.Serialization.XmlAttribute("IDConfigDepend"), System.ComponentModel.Description("The unique id assigned to the record")> _
Public Property IDConfigDepend() As Integer
    Get
        Return _IDConfigDepend
    End Get
    Set(ByVal Value As Integer)
        'Assign the value to the ID property
        ID = Value
    End Set
End Property
<System.Xml.Serialization.XmlAttribute("ConfigID"), System.ComponentModel.Description("")> _
Public Property ConfigID() As Integer
    Get
        Return _ConfigID
    End Get
    Set(ByVal Value As Integer)
        'Assign the value to the ConfigID property
        If Value <> _ConfigID Then
            Dim blnCancel As Boolean = False
            ' Every setter follows the same sequence: compare, notify, check cancel, mark dirty,
            ' store, validate. Keep that order when adding fields, because Validate must see the
            ' stored value.
            Me.PropertyChange(Me, "ConfigID", Value, _ConfigID, blnCancel)
            If Not blnCancel Then
                _IsDirty = True
                _ConfigID = Value
                Validate()
            End If
        End If
    End Set
End Property
<System.Xml.Serialization.XmlAttribute("Title"), System.ComponentModel.Description("")> _
Public Property Title() As String
    Get
        Return _Title
    End Get
    Set(ByVal Value As String)
        'Assign the value to the Title property
        If Value <> _Title Then
            ' VB string comparison treats Nothing and "" as equal. Setting Title to Nothing while
            ' it holds "" is therefore skipped entirely and raises no notification, and the same
            ' holds for every string property here.
            Dim blnCancel As Boolean = False
            Me.PropertyChange(Me, "Title", Value, _Title, blnCancel)
            If Not blnCancel Then
                _IsDirty = True
                _Title = Value
                Validate()
            End If
        End If
    End Set
End Property
<System.Xml.Serialization.XmlAttribute("Name"), System.ComponentModel.Description("")> _
Public Property Name() As String
    Get
        Return _Name
    End Get
    Set(ByVal Value As String)
        'Assign the value to the Name property
        If Value <> _Name Then
            Dim blnCancel As Boolean = False
            Me.PropertyChange(Me, "Name", Value, _Name, blnCancel)
            If Not blnCancel Then
                _IsDirty = True
                _Name = Value
                Validate()
            End If
        End If
    End Set
End Property
<System.Xml.Serialization.XmlAttribute("qpGUID"), System.ComponentModel.Description("")> _
Public Property qpGUID() As String
    Get
        Return _qpGUID
    End Get
    Set(ByVal Value As String)
        'Assign the value to the qpGUID property
        If Value <> _qpGUID Then
            Dim blnCancel As Boolean = False
            Me.PropertyChange(Me, "qpGUID", Value, _qpGUID, blnCancel)
            If Not blnCancel Then
                _IsDirty = True
                _qpGUID = Value
                Validate()
            End If
        End If
    End Set
End Property
<System.Xml.Serialization.XmlAttribute("cMajor"), System.ComponentModel.Description("")> _
Public Property cMajor() As Integer
    Get
        Return _cMajor
    End Get
    Set(ByVal Value As Integer)
        'Assign the value to the cMajor property
        If Value <> _cMajor Then
            Dim blnCancel As Boolean = False
            Me.PropertyChange(Me, "cMajor", Value, _cMajor, blnCancel)
            If Not blnCancel Then
                _IsDirty = True
                _cMajor = Value
                Validate()
            End If
        End If
    End Set
End Property
<System.Xml.Serialization.XmlAttribute("cMinor"), System.ComponentModel.Description("")> _
Public Property cMinor() As Integer
    Get
        Return _cMinor
    End Get
    Set(ByVal Value As Integer)
        'Assign the value to the cMinor property
        If Value <> _cMinor Then
            Dim blnCancel As Boolean = False
            Me.PropertyChange(Me, "cMinor", Value, _cMinor, blnCancel)
            If Not blnCancel Then
                _IsDirty = True
                _cMinor = Value
                Validate()
            End If
        End If
    End Set
End Property
<System.Xml.Serialization.XmlAttribute("cRev"), System.ComponentModel.Description("")> _
Public Property cRev() As Integer
    Get
        Return _cRev
    End Get
    Set(ByVal Value As Integer)
        'Assign the value to the cRev property
        If Value <> _cRev Then
            Dim blnCancel As Boolean = False
            Me.PropertyChange(Me, "cRev", Value, _cRev, blnCancel)
            If Not blnCancel Then
                _IsDirty = True
                _cRev = Value
                Validate()
            End If
        End If
    End Set
End Property
<System.Xml.Serialization.XmlAttribute("LastUpdated"), System.ComponentModel.Description("The last time the record was updated")> _
Public Property LastUpdated() As DateTime
    Get
        Return _LastUpdated
    End Get
    Set(ByVal Value As DateTime)
        'Assign the value to the LastUpdated property
        If Value <> _LastUpdated Then
            ' DateTime inequality compares ticks, so a value that differs only by a fraction of a
            ' second still counts as a change and marks the record dirty.
            Dim blnCancel As Boolean = False
            Me.PropertyChange(Me, "LastUpdated", Value, _LastUpdated, blnCancel)
            If Not blnCancel Then
                _IsDirty = True
                _LastUpdated = Value
                Validate()
            End If
        End If
    End Set
End Property
<System.Xml.Serialization.XmlAttribute("Description"), System.ComponentModel.Description("")> _
Public Property Description() As String
    Get
        Return _Description
    End Get
    Set(ByVal Value As String)
        'Assign the value to the Description property
        If Value <> _Description Then
            Dim blnCancel As Boolean = False
            Me.PropertyChange(Me, "Description", Value, _Description, blnCancel)
            If Not blnCancel Then
                _IsDirty = True
                _Description = Value
                Validate()
            End If
        End If
    End Set
End Property
<System.Xml.Serialization.XmlAttribute("Notes"), System.ComponentModel.Description("")> _
Public Property Notes() As String
    Get
        Return _Notes
    End Get
    Set(ByVal Value As String)
        'Assign the value to the Notes property
        If Value <> _Notes Then
            Dim blnCancel As Boolean = False
            Me.PropertyChange(Me, "Notes", Value, _Notes, blnCancel)
            If Not blnCancel Then
                _IsDirty = True
                _Notes = Value
                Validate()
            End If
        End If
    End Set
End Property
#End Region

#Region "Integration Methods"
'This is used for building a data transport collection from a existing data collection
Public Function ToDataSet(Optional ByRef objConfigDepend() As ConfigDepend = Nothing) As DataSet
    'ByRef objConfigDepend() as ConfigDepend - Optionally allows a subset of the collection to be returned
    Dim objConfig As ConfigDepend
    Dim dsConfigDepend As DataSet
    Dim drConfigDepend As DataRow

    ' CreateDataset returns the empty table through its ByRef argument. If it reports failure,
    ' execution falls through to Return Nothing, just as it does after a published exception.
    Try
        If CreateDataset(dsConfigDepend) Then
            ' With no array, one row is built from this instance's fields. With an array, one row
            ' is built per element and this instance's own values are not included. An empty array
            ' gives a DataSet whose table has no rows.
            If objConfigDepend Is Nothing Then
                drConfigDepend = dsConfigDepend.Tables("ConfigDepend").NewRow()
                drConfigDepend("IDConfigDepend") = _IDConfigDepend
                drConfigDepend("ConfigID") = _ConfigID
                drConfigDepend("Title") = _Title
                drConfigDepend("Name") = _Name
                drConfigDepend("qpGUID") = _qpGUID
                drConfigDepend("cMajor") = _cMajor
                drConfigDepend("cMinor") = _cMinor
                drConfigDepend("cRev") = _cRev
                drConfigDepend("LastUpdated") = _LastUpdated
                drConfigDepend("Description") = _Description
                drConfigDepend("Notes") = _Notes
                dsConfigDepend.Tables("ConfigDepend").Rows.Add(drConfigDepend)
            Else
                For Each objConfig In objConfigDepend
                    drConfigDepend = dsConfigDepend.Tables("ConfigDepend").NewRow()
                    ' objConfig.ID reads the same field as IDConfigDepend. That column is the
                    ' primary key, so two elements with the same id make Rows.Add throw a
                    ' ConstraintException and the whole call ends in the Catch; a Nothing element
                    ' ends there too.
                    drConfigDepend("IDConfigDepend") = objConfig.ID
                    drConfigDepend("ConfigID") = objConfig.ConfigID
                    drConfigDepend("Title") = objConfig.Title
                    drConfigDepend("Name") = objConfig.Name
                    drConfigDepend("qpGUID") = objConfig.qpGUID
                    drConfigDepend("cMajor") = objConfig.cMajor
                    drConfigDepend("cMinor") = objConfig.cMinor
                    drConfigDepend("cRev") = objConfig.cRev
                    drConfigDepend("LastUpdated") = objConfig.LastUpdated
                    drConfigDepend("Description") = objConfig.Description
                    drConfigDepend("Notes") = objConfig.Notes
                    dsConfigDepend.Tables("ConfigDepend").Rows.Add(drConfigDepend)
                Next
            End If
            Return dsConfigDepend
        End If
    Catch ex As Exception
        ' ThrowErrors chooses between handing the exception to RaiseError and publishing it with
        ' ExceptionManager.Publish. In the publish case execution continues to Return Nothing.
        ' Every Catch block in this class follows the same pattern.
        If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
    End Try
    Return Nothing
End Function

'This is used for populating a data transport collection from a existing data collection
Public Function FromDataSet(ByRef dsConfigDepend As DataSet, Optional ByRef objConfigDepend() As ConfigDepend = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
    'ByRef objConfigDepend() as ConfigDepend - Optionally allows a subset of the collection to be returned
    Dim blnSuccess As Boolean = True
    Dim dvConfigDepend As DataView
    Dim drConfigDepend As DataRowView
    Dim intIndex As Integer

    'return if there is nothing to process
    If dsConfigDepend Is Nothing Then Return False

    Try
        'Fill the requested properties from the first record in the returned dataset
        dvConfigDepend = New DataView(dsConfigDepend.Tables(TableIndex))
        ' The view wraps the table at TableIndex, and an index past the last table throws and
        ' gives False. An empty table sets the caller's array reference to Nothing and returns
        ' False, leaving this instance unchanged.
        If dvConfigDepend.Count > 0 Then
            intIndex = 0
            If objConfigDepend Is Nothing Then
                ' In single-object mode only the first row is read and any further rows are
                ' ignored. Values go straight into the fields, so no PropertyChange is raised. A
                ' DBNull or unconvertible column value throws and gives False, and fields assigned
                ' before that point keep their new values.
                drConfigDepend = dvConfigDepend(0)
                Me._IDConfigDepend = drConfigDepend("IDConfigDepend")
                Me._ConfigID = drConfigDepend("ConfigID")
                Me._Title = drConfigDepend("Title")
                Me._Name = drConfigDepend("Name")
                Me._qpGUID = drConfigDepend("qpGUID")
                Me._cMajor = drConfigDepend("cMajor")
                Me._cMinor = drConfigDepend("cMinor")
                Me._cRev = drConfigDepend("cRev")
                Me._LastUpdated = drConfigDepend("LastUpdated")
                Me._Description = drConfigDepend("Description")
                Me._Notes = drConfigDepend("Notes")
            Else
                ' ReDim replaces whatever array the caller passed with exactly one slot per row;
                ' for example, three rows give indices 0 to 2. ByRef makes the new array visible
                ' to the caller.
                ReDim objConfigDepend(dvConfigDepend.Count - 1)
                'load the collection with the data provided
                For Each drConfigDepend In dvConfigDepend
                    ' Each element is a new instance loaded through Fill. It starts with
                    ' LastUpdated set to its construction time, and Fill then replaces that with
                    ' the row's value.
                    objConfigDepend(intIndex) = New ConfigDepend
                    objConfigDepend(intIndex).Fill(drConfigDepend("IDConfigDepend"), drConfigDepend("ConfigID"), drConfigDepend("Title"), drConfigDepend("Name"), drConfigDepend("qpGUID"), drConfigDepend("cMajor"), drConfigDepend("cMinor"), drConfigDepend("cRev"), drConfigDepend("LastUpdated"), drConfigDepend("Description"), drConfigDepend("Notes"))
                    intIndex += 1
                Next
            End If
        Else
            objConfigDepend = Nothing
            blnSuccess = False
        End If
    Catch ex As Exception
        If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
        blnSuccess = False
    End Try
    ' True means at least one row was read and no exception occurred.
    Return blnSuccess
End Function

'This is used for creating a data transport collection object
Public Function CreateDataset(ByRef dsConfigDepend As DataSet) As Boolean
    Dim blnSuccess As Boolean = True
    Dim dcKey As DataColumn

    Try
        ' A new DataSet is created on every call and handed back through the ByRef argument,
        ' replacing any DataSet the caller passed in.
        dsConfigDepend = New DataSet
        With dsConfigDepend.Tables.Add("ConfigDepend")
            ' These column names must match the names read and written by ToDataSet, FromDataSet
            ' and the bag methods. The typed columns make a value of the wrong type fail when it
            ' is assigned to a row.
            dcKey = .Columns.Add("IDConfigDepend", System.Type.GetType("System.Int32"))
            .Columns.Add("ConfigID", System.Type.GetType("System.Int32"))
            .Columns.Add("Title", System.Type.GetType("System.String"))
            .Columns.Add("Name", System.Type.GetType("System.String"))
            .Columns.Add("qpGUID", System.Type.GetType("System.String"))
            .Columns.Add("cMajor", System.Type.GetType("System.Int32"))
            .Columns.Add("cMinor", System.Type.GetType("System.Int32"))
            .Columns.Add("cRev", System.Type.GetType("System.Int32"))
            .Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
            .Columns.Add("Description", System.Type.GetType("System.String"))
            .Columns.Add("Notes", System.Type.GetType("System.String"))
            ' Making the id column the primary key means rows with duplicate ids are rejected, and
            ' a row can be found by id with Rows.Find.
            .PrimaryKey = New DataColumn() {dcKey}
        End With
    Catch ex As Exception
        If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
        ' On failure the method returns False, and dsConfigDepend may still refer to the partly
        ' built DataSet.
        blnSuccess = False
    End Try
    Return blnSuccess
End Function
#End Region

#Region "UI Integration"
'This method is used to return a simple property collection
Overloads Function ToPropertyBag(Optional ByRef objConfigDepend As ConfigDepend = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
    ' The function name serves as the result variable. CreatePropertyBag fills it through its
    ' ByRef parameter, and if that fails the method returns Nothing before any values are set.
    Try
        If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

        ' With no argument, the bag takes this instance's field values. With an object, it reads
        ' that object's public properties and this instance is left untouched.
        If objConfigDepend Is Nothing Then
            'Initialize the values - This an entirely new item for adding
            ToPropertyBag.Properties("IDConfigDepend").InitializeValues(_IDConfigDepend)
            ToPropertyBag.Properties("ConfigID").InitializeValues(_ConfigID)
            ToPropertyBag.Properties("Title").InitializeValues(_Title)
            ToPropertyBag.Properties("Name").InitializeValues(_Name)
            ToPropertyBag.Properties("qpGUID").InitializeValues(_qpGUID)
            ToPropertyBag.Properties("cMajor").InitializeValues(_cMajor)
            ToPropertyBag.Properties("cMinor").InitializeValues(_cMinor)
            ToPropertyBag.Properties("cRev").InitializeValues(_cRev)
            ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
            ToPropertyBag.Properties("Description").InitializeValues(_Description)
            ToPropertyBag.Properties("Notes").InitializeValues(_Notes)
        Else
            'Fill the bag with the object property values
            ToPropertyBag.Properties("IDConfigDepend").InitializeValues(objConfigDepend.IDConfigDepend)
            ToPropertyBag.Properties("ConfigID").InitializeValues(objConfigDepend.ConfigID)
            ToPropertyBag.Properties("Title").InitializeValues(objConfigDepend.Title)
            ToPropertyBag.Properties("Name").InitializeValues(objConfigDepend.Name)
            ToPropertyBag.Properties("qpGUID").InitializeValues(objConfigDepend.qpGUID)
            ToPropertyBag.Properties("cMajor").InitializeValues(objConfigDepend.cMajor)
            ToPropertyBag.Properties("cMinor").InitializeValues(objConfigDepend.cMinor)
            ToPropertyBag.Properties("cRev").InitializeValues(objConfigDepend.cRev)
            ToPropertyBag.Properties("LastUpdated").InitializeValues(objConfigDepend.LastUpdated)
            ToPropertyBag.Properties("Description").InitializeValues(objConfigDepend.Description)
            ToPropertyBag.Properties("Notes").InitializeValues(objConfigDepend.Notes)
        End If
    Catch ex As Exception
        ' Any exception while filling yields Nothing rather than the partly filled bag.
        If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
        Return Nothing
    End Try
End Function
'This method is used to return a simple property collection
Overloads Function ToPropertyBag(ByRef dsConfigDepend As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
    ' A Nothing DataSet returns a bag that has its property specs but no initialised values, built
    ' by CreatePropertyBag with the default DefaultProperty and DisplayProperty.
    Dim dvConfigDepend As DataView
    Dim drConfigDepend As DataRowView
    Dim blnSuccess As Boolean = True

    'return if there is nothing to process
    If dsConfigDepend Is Nothing Then Return CreatePropertyBag(Nothing)

    Try
        If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

        dvConfigDepend = New DataView(dsConfigDepend.Tables(TableIndex))
        ' RowIndex picks one row of the view. When it is at or past the end, for example RowIndex
        ' 2 on a two-row table, the bag is returned with its specs but no values. A negative
        ' RowIndex passes this test, then throws, and the method returns Nothing.
        If dvConfigDepend.Count > RowIndex Then
            drConfigDepend = dvConfigDepend(RowIndex)
            ToPropertyBag.Properties("IDConfigDepend").InitializeValues(drConfigDepend("IDConfigDepend"))
            ToPropertyBag.Properties("ConfigID").InitializeValues(drConfigDepend("ConfigID"))
            ToPropertyBag.Properties("Title").InitializeValues(drConfigDepend("Title"))
            ToPropertyBag.Properties("Name").InitializeValues(drConfigDepend("Name"))
            ToPropertyBag.Properties("qpGUID").InitializeValues(drConfigDepend("qpGUID"))
            ToPropertyBag.Properties("cMajor").InitializeValues(drConfigDepend("cMajor"))
            ToPropertyBag.Properties("cMinor").InitializeValues(drConfigDepend("cMinor"))
            ToPropertyBag.Properties("cRev").InitializeValues(drConfigDepend("cRev"))
            ToPropertyBag.Properties("LastUpdated").InitializeValues(drConfigDepend("LastUpdated"))
            ToPropertyBag.Properties("Description").InitializeValues(drConfigDepend("Description"))
            ToPropertyBag.Properties("Notes").InitializeValues(drConfigDepend("Notes"))
        End If
    Catch ex As Exception
        If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
        Return Nothing
    End Try
End Function

'This method is used to return a single property collection object for preview
Overloads Function ToPreviewBag(ByRef dsConfigDepend As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
    ' A Nothing DataSet returns the bag built by CreatePropertyBag, which does not set the
    ' bag-level IsReadOnly flag that CreatePreviewBag sets.
    Dim dvConfigDepend As DataView
    Dim drConfigDepend As DataRowView
    Dim blnSuccess As Boolean = True

    'return if there is nothing to process
    If dsConfigDepend Is Nothing Then Return CreatePropertyBag(Nothing)

    Try
        ' CreatePreviewBag is called with IsReadOnly True, so the preview bag is marked read-only
        ' after its specs are added. Row selection and the bounds rules match the DataSet overload
        ' of ToPropertyBag.
        If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

        dvConfigDepend = New DataView(dsConfigDepend.Tables(TableIndex))
        If dvConfigDepend.Count > RowIndex Then
            drConfigDepend = dvConfigDepend(RowIndex)
            ToPreviewBag.Properties("IDConfigDepend").InitializeValues(drConfigDepend("IDConfigDepend"))
            ToPreviewBag.Properties("ConfigID").InitializeValues(drConfigDepend("ConfigID"))
            ToPreviewBag.Properties("Title").InitializeValues(drConfigDepend("Title"))
            ToPreviewBag.Properties("Name").InitializeValues(drConfigDepend("Name"))
            ToPreviewBag.Properties("qpGUID").InitializeValues(drConfigDepend("qpGUID"))
            ToPreviewBag.Properties("cMajor").InitializeValues(drConfigDepend("cMajor"))
            ToPreviewBag.Properties("cMinor").InitializeValues(drConfigDepend("cMinor"))
            ToPreviewBag.Properties("cRev").InitializeValues(drConfigDepend("cRev"))
            ToPreviewBag.Properties("LastUpdated").InitializeValues(drConfigDepend("LastUpdated"))
            ToPreviewBag.Properties("Description").InitializeValues(drConfigDepend("Description"))
            ToPreviewBag.Properties("Notes").InitializeValues(drConfigDepend("Notes"))
        End If
    Catch ex As Exception
        If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
        Return Nothing
    End Try
End Function
'This method is used to return a preview property collection for each row, keyed to its display text
Public Function ToPreviewBags(ByRef dsConfigDepend As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
    ' The result uses each row's preview bag as the key and that row's display text as the value.
    ' Each row gets its own new PropertyBag instance.
    Dim ahReturn As New Hashtable
    Dim dvConfigDepend As DataView
    Dim drConfigDepend As DataRowView
    Dim pbConfigDepend As PropertyBag

    'return if there is nothing to process
    If dsConfigDepend Is Nothing Then Return ahReturn

    Try
        ' Rows are visited in the view's order. An exception on any row discards the rows already
        ' added and returns an empty Hashtable, while a failed CreatePreviewBag returns Nothing
        ' instead.
        dvConfigDepend = New DataView(dsConfigDepend.Tables(TableIndex))
        For Each drConfigDepend In dvConfigDepend
            If CreatePreviewBag(pbConfigDepend, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            pbConfigDepend.Properties("IDConfigDepend").InitializeValues(drConfigDepend("IDConfigDepend"))
            pbConfigDepend.Properties("ConfigID").InitializeValues(drConfigDepend("ConfigID"))
            pbConfigDepend.Properties("Title").InitializeValues(drConfigDepend("Title"))
            pbConfigDepend.Properties("Name").InitializeValues(drConfigDepend("Name"))
            pbConfigDepend.Properties("qpGUID").InitializeValues(drConfigDepend("qpGUID"))
            pbConfigDepend.Properties("cMajor").InitializeValues(drConfigDepend("cMajor"))
            pbConfigDepend.Properties("cMinor").InitializeValues(drConfigDepend("cMinor"))
            pbConfigDepend.Properties("cRev").InitializeValues(drConfigDepend("cRev"))
            pbConfigDepend.Properties("LastUpdated").InitializeValues(drConfigDepend("LastUpdated"))
            pbConfigDepend.Properties("Description").InitializeValues(drConfigDepend("Description"))
            pbConfigDepend.Properties("Notes").InitializeValues(drConfigDepend("Notes"))
            ' The id is turned into text for the lookup, so id 7 is looked up under "7". When
            ' aHash has that key, its entry's Value becomes the display text; otherwise the row's
            ' Title is used, and AndAlso skips the lookup when aHash is Nothing.
            If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drConfigDepend("IDConfigDepend"))) Then
                ahReturn.Add(pbConfigDepend, aHash(CStr(drConfigDepend("IDConfigDepend"))).Value)
            Else
                ahReturn.Add(pbConfigDepend, drConfigDepend("Title"))
            End If
        Next
    Catch ex As Exception
        If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
        Return New Hashtable
    End Try
    Return ahReturn
End Function

'This method is used to take the values from a property collection and return the object
Overloads Function FromPropertyBag(ByRef pbConfigDepend As PropertyBag, Optional ByRef objConfigDepend As ConfigDepend = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
    If pbConfigDepend Is Nothing Then Return False
    Dim blnSuccess As Boolean = True

    Try
        ' When CreateIfNothing is True and no object was supplied, a new instance is created,
        ' returned to the caller through ByRef, and filled by the Else branch below.
        If CreateIfNothing And objConfigDepend Is Nothing Then objConfigDepend = New ConfigDepend
        ' Without an object, this instance's fields are overwritten directly, with no
        ' PropertyChange and no dirty flag. With an object, values go through its public setters,
        ' so each differing value raises PropertyChange, can be cancelled, and marks that object
        ' dirty.
        If objConfigDepend Is Nothing Then
            'We are updating the object's values.
            Me._IDConfigDepend = pbConfigDepend.Properties("IDConfigDepend").Value
            ' ConfigID is read from RawValue converted with ToInt32, while the other fields are
            ' assigned from Value. A value that cannot be converted to its field's type throws,
            ' and the method returns False.
            Me._ConfigID = pbConfigDepend.Properties("ConfigID").RawValue.ToInt32
            Me._Title = pbConfigDepend.Properties("Title").Value
            Me._Name = pbConfigDepend.Properties("Name").Value
            Me._qpGUID = pbConfigDepend.Properties("qpGUID").Value
            Me._cMajor = pbConfigDepend.Properties("cMajor").Value
            Me._cMinor = pbConfigDepend.Properties("cMinor").Value
            Me._cRev = pbConfigDepend.Properties("cRev").Value
            Me._LastUpdated = pbConfigDepend.Properties("LastUpdated").Value
            Me._Description = pbConfigDepend.Properties("Description").Value
            Me._Notes = pbConfigDepend.Properties("Notes").Value
        Else
            'objConfigDepend is being asked to update its values that are passed back.
            objConfigDepend.IDConfigDepend = pbConfigDepend.Properties("IDConfigDepend").Value
            objConfigDepend.ConfigID = pbConfigDepend.Properties("ConfigID").RawValue.ToInt32
            objConfigDepend.Title = pbConfigDepend.Properties("Title").Value
            objConfigDepend.Name = pbConfigDepend.Properties("Name").Value
            objConfigDepend.qpGUID = pbConfigDepend.Properties("qpGUID").Value
            objConfigDepend.cMajor = pbConfigDepend.Properties("cMajor").Value
            objConfigDepend.cMinor = pbConfigDepend.Properties("cMinor").Value
            objConfigDepend.cRev = pbConfigDepend.Properties("cRev").Value
            objConfigDepend.LastUpdated = pbConfigDepend.Properties("LastUpdated").Value
            objConfigDepend.Description = pbConfigDepend.Properties("Description").Value
            objConfigDepend.Notes = pbConfigDepend.Properties("Notes").Value
        End If
    Catch ex As Exception
        If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
        ' False means either that the bag was Nothing or that an exception occurred. Fields
        ' assigned before the exception keep their new values.
        blnSuccess = False
    End Try
    Return blnSuccess
End Function

'This method is used to return a simple single property collection object
Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
    Dim psCurr As PropertySpec

    Try
        ' A new bag is created on every call and assigned to the ByRef argument, so the caller's
        ' variable and the return value refer to the same bag.
        pbBag = New PropertyBag
        'Assign the property values
        psCurr = New PropertySpec("IDConfigDepend", Properties("IDConfigDepend").Title, GetType(System.Int32), Properties("IDConfigDepend").Category, Properties("IDConfigDepend").Description)
        ' Only the id spec is marked read-only. DisplayProperty is copied as given, even when it
        ' is Nothing, while a Nothing DefaultProperty falls back to the id.
        psCurr.IsReadOnly = True
        pbBag.DisplayProperty = DisplayProperty
        If DefaultProperty Is Nothing Then
            pbBag.DefaultProperty = "IDConfigDepend"
        Else
            pbBag.DefaultProperty = DefaultProperty
        End If
        pbBag.Properties.Add(psCurr)
        psCurr = New PropertySpec("ConfigID", Properties("ConfigID").Title, GetType(System.Int32), Properties("ConfigID").Category, Properties("ConfigID").Description)
        pbBag.Properties.Add(psCurr)
        ' String fields use PropertyTextSpec and Description uses PropertyHTMLSpec, each with an
        ' extra True argument. The numeric and date fields use plain PropertySpec typed as Int32
        ' or DateTime.
        psCurr = New PropertyTextSpec("Title", Properties("Title").Title, GetType(System.String), Properties("Title").Category, Properties("Title").Description, True)
        pbBag.Properties.Add(psCurr)
        psCurr = New PropertyTextSpec("Name", Properties("Name").Title, GetType(System.String), Properties("Name").Category, Properties("Name").Description, True)
        pbBag.Properties.Add(psCurr)
        psCurr = New PropertyTextSpec("qpGUID", Properties("qpGUID").Title, GetType(System.String), Properties("qpGUID").Category, Properties("qpGUID").Description, True)
        pbBag.Properties.Add(psCurr)
        psCurr = New PropertySpec("cMajor", Properties("cMajor").Title, GetType(System.Int32), Properties("cMajor").Category, Properties("cMajor").Description)
        pbBag.Properties.Add(psCurr)
        psCurr = New PropertySpec("cMinor", Properties("cMinor").Title, GetType(System.Int32), Properties("cMinor").Category, Properties("cMinor").Description)
        pbBag.Properties.Add(psCurr)
        psCurr = New PropertySpec("cRev", Properties("cRev").Title, GetType(System.Int32), Properties("cRev").Category, Properties("cRev").Description)
        pbBag.Properties.Add(psCurr)
        psCurr = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
        pbBag.Properties.Add(psCurr)
        psCurr = New PropertyHTMLSpec("Description", Properties("Description").Title, GetType(System.String), Properties("Description").Category, Properties("Description").Description, True)
        pbBag.Properties.Add(psCurr)
        psCurr = New PropertyTextSpec("Notes", Properties("Notes").Title, GetType(System.String), Properties("Notes").Category, Properties("Notes").Description, True)
        pbBag.Properties.Add(psCurr)
    Catch ex As Exception
        If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
        ' On failure both the ByRef argument and the return value are Nothing, which is the
        ' condition every caller in this class tests for.
        pbBag = Nothing
    End Try
    Return pbBag
End Function
'This method is used to return a single property collection object for preview
Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
    Dim psCurr As PropertySpec

    Try
        ' Builds the same specs in the same order as CreatePropertyBag. Keep the two identical so
        ' that bags from either method accept the same property names.
        pbBag = New PropertyBag
        'Assign the property values
        psCurr = New PropertySpec("IDConfigDepend", Properties("IDConfigDepend").Title, GetType(System.Int32), Properties("IDConfigDepend").Category, Properties("IDConfigDepend").Description)
        psCurr.IsReadOnly = True
        pbBag.DisplayProperty = DisplayProperty
        If DefaultProperty Is Nothing Then
            pbBag.DefaultProperty = "IDConfigDepend"
        Else
            pbBag.DefaultProperty = DefaultProperty
        End If
        pbBag.Properties.Add(psCurr)
        psCurr = New PropertySpec("ConfigID", Properties("ConfigID").Title, GetType(System.Int32), Properties("ConfigID").Category, Properties("ConfigID").Description)
        pbBag.Properties.Add(psCurr)
        psCurr = New PropertyTextSpec("Title", Properties("Title").Title, GetType(System.String), Properties("Title").Category, Properties("Title").Description, True)
        pbBag.Properties.Add(psCurr)
        psCurr = New PropertyTextSpec("Name", Properties("Name").Title, GetType(System.String), Properties("Name").Category, Properties("Name").Description, True)
        pbBag.Properties.Add(psCurr)
        psCurr = New PropertyTextSpec("qpGUID", Properties("qpGUID").Title, GetType(System.String), Properties("qpGUID").Category, Properties("qpGUID").Description, True)
        pbBag.Properties.Add(psCurr)
        psCurr = New PropertySpec("cMajor", Properties("cMajor").Title, GetType(System.Int32), Properties("cMajor").Category, Properties("cMajor").Description)
        pbBag.Properties.Add(psCurr)
        psCurr = New PropertySpec("cMinor", Properties("cMinor").Title, GetType(System.Int32), Properties("cMinor").Category, Properties("cMinor").Description)
        pbBag.Properties.Add(psCurr)
        psCurr = New PropertySpec("cRev", Properties("cRev").Title, GetType(System.Int32), Properties("cRev").Category, Properties("cRev").Description)
        pbBag.Properties.Add(psCurr)
        psCurr = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
        pbBag.Properties.Add(psCurr)
        psCurr = New PropertyHTMLSpec("Description", Properties("Description").Title, GetType(System.String), Properties("Description").Category, Properties("Description").Description, True)
        pbBag.Properties.Add(psCurr)
        psCurr = New PropertyTextSpec("Notes", Properties("Notes").Title, GetType(System.String), Properties("Notes").Category, Properties("Notes").Description, True)
        pbBag.Properties.Add(psCurr)
        ' The bag-level read-only flag is applied last, after all specs exist. IsReadOnly defaults
        ' to True, and every caller in this class passes True.
        pbBag.IsReadOnly = IsReadOnly
    Catch ex As Exception
        If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
        pbBag = Nothing
    End Try
    Return pbBag
End Function
''' <summary>
''' Registers one PropertyDefinition per field under the key the bag builders look up. Fields with
''' the one-argument form get no custom display text, while Title, LastUpdated and Description
''' supply extra strings.
''' </summary>
Protected Overrides Sub LoadProperties()
    Properties.Add("IDConfigDepend", New PropertyDefinition("IDConfigDepend"))
    Properties.Add("ConfigID", New PropertyDefinition("ConfigID"))
    Properties.Add("Title", New PropertyDefinition("Title", "Title", "The title of the item", "General Information"))
    Properties.Add("Name", New PropertyDefinition("Name"))
    Properties.Add("qpGUID", New PropertyDefinition("qpGUID"))
    Properties.Add("cMajor", New PropertyDefinition("cMajor"))
    Properties.Add("cMinor", New PropertyDefinition("cMinor"))
    Properties.Add("cRev", New PropertyDefinition("cRev"))
    Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
    Properties.Add("Description", New PropertyDefinition("Description", "Description", "The description to be displayed for certain lists", "Display Information"))
    Properties.Add("Notes", New PropertyDefinition("Notes"))
End Sub
#End Region

#Region "Type Conversion Functions"
''' <summary>
''' Returning Object tells Convert that this is not a primitive type, so Convert routes its
''' conversions through the To methods below.
''' </summary>
Public Function GetTypeCode() As System.TypeCode Implements IConvertible.GetTypeCode
    Return System.TypeCode.Object
End Function

Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements IConvertible.ToBoolean
    ' True only when the id is positive; an id of 0 or a negative id converts to False.
    If _IDConfigDepend > 0 Then Return True Else Return False
End Function
Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements IConvertible.ToByte
    ' Convert.ToByte throws OverflowException when the id is outside 0 to 255, for example id 300.
    ' ToSByte and ToInt16 behave the same way for their own ranges, and the unsigned conversions
    ' reject any negative id.
    Return Convert.ToByte(_IDConfigDepend)
End Function
Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements IConvertible.ToChar
    ' Convert.ToChar treats the id as a UTF-16 code unit, so id 65 gives 'A', and ids outside 0 to
    ' 65535 throw OverflowException.
    Return Convert.ToChar(_IDConfigDepend)
End Function
Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements IConvertible.ToDateTime
    ' Unlike the other conversions, this one returns LastUpdated rather than the id.
    Return _LastUpdated
End Function
Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements IConvertible.ToDecimal
    Return Convert.ToDecimal(_IDConfigDepend)
End Function
Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements IConvertible.ToDouble
    Return Convert.ToDouble(_IDConfigDepend)
End Function
Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements IConvertible.ToInt16
    Return Convert.ToInt16(_IDConfigDepend)
End Function
Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements IConvertible.ToInt32
    ' The id is returned unchanged, so Convert.ToInt32 on a ConfigDepend yields its key with no
    ' range check.
    Return _IDConfigDepend
End Function
Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements IConvertible.ToInt64
    Return Convert.ToInt64(_IDConfigDepend)
End Function
Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements IConvertible.ToSByte
    Return Convert.ToSByte(_IDConfigDepend)
End Function
Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements IConvertible.ToSingle
    Return Convert.ToSingle(_IDConfigDepend)
End Function

Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements IConvertible.ToString
    ' Produces the same text as the parameterless ToString. The provider is ignored here and in
    ' every other conversion in this region.
    Return Convert.ToString(_IDConfigDepend)
End Function

Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements IConvertible.ToType
    ' ChangeType converts the boxed id, so the target must be a type an Integer can convert to.
    ' For example, GetType(String) gives "42" for id 42, while an unrelated class type throws
    ' InvalidCastException.
    Return Convert.ChangeType(_IDConfigDepend, conversionType)
End Function
Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements IConvertible.ToUInt16
    ' A negative id throws OverflowException here, just as it does in ToUInt32 and ToUInt64.
    Return Convert.ToUInt16(_IDConfigDepend)
End Function
Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements IConvertible.ToUInt32
    Return Convert.ToUInt32(_IDConfigDepend)
End Function
Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements IConvertible.ToUInt64
    Return Convert.ToUInt64(_IDConfigDepend)
End Function
#End Region

End Class
End Namespace
