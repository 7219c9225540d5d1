' Holds one record of seven values keyed by IDUserRoles and copies it between its own fields, a
' one-table DataSet and Support.PropertyBag objects. The property setters pass each change through
' the base PropertyChange with a Cancel flag before marking the object dirty. The constructors,
' Fill, FromDataSet and the no-object path of FromPropertyBag write the fields directly instead.
' CreateDataset and the two bag builders define the shape, and every To/From method depends on the
' same seven column and property names, which also key the definitions LoadProperties registers.
' Each conversion method catches exceptions, hands them to RaiseError or ExceptionManager.Publish
' depending on ThrowErrors, and, when that returns, reports failure through a Nothing, False or
' empty result. Most IConvertible members treat the record as its IDUserRoles value.
Imports System.Data.OleDb
Imports System.ComponentModel
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core

Namespace Transport
    ''' <summary>
    ''' Serializable plus XmlRoot("UserRoles") write the instance as a UserRoles element, with each
    ''' property marked XmlAttribute as an attribute; ID is excluded with XmlIgnore, so the key
    ''' appears only once, as IDUserRoles.
    ''' </summary>
    <Serializable(), System.Xml.Serialization.XmlRoot("UserRoles")> _
    Public Class UserRoles
        Inherits Base
        Implements IConvertible

        ''' <summary>
        ''' Key of the record; it is 0 until assigned, and 0 is also a value for which ToBoolean
        ''' returns False.
        ''' </summary>
        Private _IDUserRoles As Integer = 0
        Private _UsersID As Integer = 0
        Private _RolesID As Integer = 0
        Private _Release As Integer = 0
        ''' <summary>
        ''' Set to Now when the object is constructed, so a new record carries its creation moment
        ''' until a setter, Fill or a load replaces it.
        ''' </summary>
        Private _LastUpdated As Date = Now
        Private _Request As Integer = 0
        ''' <summary>
        ''' Starts as an empty string rather than Nothing; since the setter's &lt;&gt; treats
        ''' Nothing and "" as equal, assigning Nothing to a fresh record changes nothing.
        ''' </summary>
        Private _RequestMessage As String = ""
    
        ''' <summary>
        ''' No field is checked here: every call marks the record valid, and the constructors, Fill
        ''' and each accepted setter change all call it afterwards.
        ''' </summary>
        Public Overrides Sub Validate()
            Me._Valid = True
        End Sub
        Public Sub New()
            ' The name "UserRoles" passed to the base is the same one used by the XmlRoot, the
            ' DataSet table and the other two constructors.
            MyBase.New("UserRoles")
            Validate()
        End Sub
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("UserRoles")
            ' Only this constructor assigns Cache; the other two leave it however the base sets
            ' it.
            Me.Cache = aCache
            Validate()
        End Sub
        ''' <summary>
        ''' Assigns the fields directly, so no PropertyChange is raised and the record is not marked
        ''' dirty.
        ''' </summary>
        Public Sub New(ByVal IDUserRoles As Integer, ByVal UsersID As Integer, ByVal RolesID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal Request As Integer, ByVal RequestMessage As String)
            MyBase.New("UserRoles")
            _IDUserRoles = IDUserRoles
            _UsersID = UsersID
            _RolesID = RolesID
            _Release = Release
            _LastUpdated = LastUpdated
            _Request = Request
            _RequestMessage = RequestMessage
            Validate()
        End Sub
        ''' <summary>
        ''' Does the same direct assignment as the full constructor on an existing instance;
        ''' FromDataSet uses it to populate each new array element without raising PropertyChange or
        ''' setting _IsDirty.
        ''' </summary>
        Public Sub Fill(ByVal IDUserRoles As Integer, ByVal UsersID As Integer, ByVal RolesID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal Request As Integer, ByVal RequestMessage As String)
            _IDUserRoles = IDUserRoles
            _UsersID = UsersID
            _RolesID = RolesID
            _Release = Release
            _LastUpdated = LastUpdated
            _Request = Request
            _RequestMessage = RequestMessage
            Validate()
        End Sub
        Public Overrides Function ToString() As String
            ' Shows only the key; for example, a record with IDUserRoles 42 prints "42".
            Return _IDUserRoles.ToString()
        End Function
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Equality requires the same runtime type and the same key and ignores every other
            ' field, so two new records that both still have id 0 compare equal.
            If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then Return False
            Return CType(obj, UserRoles).IDUserRoles = IDUserRoles
        End Function
        ''' <summary>
        ''' Hidden from property grids and from XML; IDUserRoles below is the visible and serialized
        ''' form of the same field.
        ''' </summary>
        <Browsable(False), System.Xml.Serialization.XmlIgnore()> _
        Public Overrides Property ID() As Integer
            Get
                Return _IDUserRoles
            End Get
            Set(ByVal Value As Integer)
                ' Assigning the current value does nothing: no event, no dirty flag, no Validate.
                ' Every setter below follows the same pattern.
                If Value <> _IDUserRoles Then
                    ' Cancel starts False and is read after PropertyChange returns; the field,
                    ' dirty flag and Validate are touched only if it is still False.
                    Dim Cancel As Boolean = False
                    ' The change is reported under the name "IDUserRoles", with the new value
                    ' before the old one, even when it is made through ID.
                    Me.PropertyChange(Me, "IDUserRoles", Value, _IDUserRoles, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _IDUserRoles = Value
                        Validate()
                    End If
    
                End If
            End Set
        End Property
        <System.Xml.Serialization.XmlAttribute("IDUserRoles"), Description("The unique id assigned to the record")> _
        Public Property IDUserRoles() As Integer
            Get
                Return _IDUserRoles
            End Get
            Set(ByVal Value As Integer)
                ' Delegates to ID, so both names share one change check and one PropertyChange
                ' call.
                ID = Value
            End Set
        End Property
        <Description(""), System.Xml.Serialization.XmlAttribute("UsersID")> _
        Public Property UsersID() As Integer
            Get
                Return _UsersID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _UsersID Then
                    Dim Cancel As Boolean = False
                    Me.PropertyChange(Me, "UsersID", Value, _UsersID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _UsersID = Value
                        Validate()
                    End If
    
                End If
            End Set
        End Property
        <Description(""), System.Xml.Serialization.XmlAttribute("RolesID")> _
        Public Property RolesID() As Integer
            Get
                Return _RolesID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _RolesID Then
                    Dim Cancel As Boolean = False
                    Me.PropertyChange(Me, "RolesID", Value, _RolesID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _RolesID = Value
                        Validate()
                    End If
    
                End If
            End Set
        End Property
        <System.Xml.Serialization.XmlAttribute("Release"), Description("")> _
        Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Release Then
                    Dim Cancel As Boolean = False
                    Me.PropertyChange(Me, "Release", Value, _Release, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _Release = Value
                        Validate()
                    End If
    
                End If
            End Set
        End Property
        <System.Xml.Serialization.XmlAttribute("LastUpdated"), Description("The last time the record was updated")> _
        Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
                ' Date comparison is exact, so a value that differs only in ticks still counts as
                ' a change and raises PropertyChange.
                If Value <> _LastUpdated Then
                    Dim Cancel As Boolean = False
                    Me.PropertyChange(Me, "LastUpdated", Value, _LastUpdated, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
    
                End If
            End Set
        End Property
        <System.Xml.Serialization.XmlAttribute("Request"), Description("")> _
        Public Property Request() As Integer
            Get
                Return _Request
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Request Then
                    Dim Cancel As Boolean = False
                    Me.PropertyChange(Me, "Request", Value, _Request, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _Request = Value
                        Validate()
                    End If
    
                End If
            End Set
        End Property
        <Description(""), System.Xml.Serialization.XmlAttribute("RequestMessage")> _
        Public Property RequestMessage() As String
            Get
                Return _RequestMessage
            End Get
            Set(ByVal Value As String)
                ' VB string <> treats Nothing and "" as equal, so switching between them is not
                ' seen as a change.
                If Value <> _RequestMessage Then
                    Dim Cancel As Boolean = False
                    Me.PropertyChange(Me, "RequestMessage", Value, _RequestMessage, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _RequestMessage = Value
                        Validate()
                    End If
    
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Builds a new DataSet through CreateDataset and adds rows to it. With no array, it writes
        ''' one row from this instance's fields. With an array, it writes one row per element from
        ''' that element's public properties, and a zero-length array yields an empty table. Because
        ''' IDUserRoles is the primary key, two elements with the same id (say 5 and 5) make
        ''' Rows.Add throw a ConstraintException, and the method then returns Nothing. A Nothing
        ''' element also ends in Nothing.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objUserRoles() As UserRoles = Nothing) As DataSet
            Dim ds As DataSet
            Dim dr As DataRow
            Try
                If CreateDataset(ds) Then
                    If objUserRoles Is Nothing Then
                        dr = ds.Tables("UserRoles").NewRow()
                        dr("IDUserRoles") = _IDUserRoles
                        dr("UsersID") = _UsersID
                        dr("RolesID") = _RolesID
                        dr("Release") = _Release
                        dr("LastUpdated") = _LastUpdated
                        dr("Request") = _Request
                        dr("RequestMessage") = _RequestMessage
                        ds.Tables("UserRoles").Rows.Add(dr)
                    Else
                        Dim objItem As UserRoles
                        For Each objItem In objUserRoles
                            dr = ds.Tables("UserRoles").NewRow()
                            ' objItem.ID and objItem.IDUserRoles read the same field.
                            dr("IDUserRoles") = objItem.ID
                            dr("UsersID") = objItem.UsersID
                            dr("RolesID") = objItem.RolesID
                            dr("Release") = objItem.Release
                            dr("LastUpdated") = objItem.LastUpdated
                            dr("Request") = objItem.Request
                            dr("RequestMessage") = objItem.RequestMessage
                            ds.Tables("UserRoles").Rows.Add(dr)
                        Next
                    End If
    
                    ' Reached only when CreateDataset succeeded; if it fails, control falls
                    ' through to Return Nothing.
                    Return ds
                End If
            Catch exp As Exception
                If ThrowErrors Then RaiseError(Me, exp) Else ExceptionManager.Publish(exp)
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Reads the table at TableIndex through a DataView, so rows come in table order and
        ''' deleted rows are skipped. Returns True after a load. Returns False for a Nothing
        ''' dataset, an empty table, or an exception such as a bad TableIndex.
        ''' </summary>
        Public Function FromDataSet(ByRef dsUserRoles As DataSet, Optional ByRef objUserRoles() As UserRoles = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            Dim bRtn As Boolean
            Dim dvUserRoles As DataView
            Dim dr As DataRowView
            If dsUserRoles Is Nothing Then Return False
            bRtn = True
            Try
                dvUserRoles = New DataView(dsUserRoles.Tables(TableIndex))
                If dvUserRoles.Count > 0 Then
                    Dim i As Integer = 0
                    If objUserRoles Is Nothing Then
                        dr = dvUserRoles(0)
                        ' Copies only the first row straight into this instance's fields; later
                        ' rows are ignored, and no PropertyChange, dirty flag or Validate happens.
                        ' The conversions are implicit, so a DBNull cell throws and the method
                        ' returns False.
                        _IDUserRoles = dr("IDUserRoles")
                        _UsersID = dr("UsersID")
                        _RolesID = dr("RolesID")
                        _Release = dr("Release")
                        _LastUpdated = dr("LastUpdated")
                        _Request = dr("Request")
                        _RequestMessage = dr("RequestMessage")
                    Else
                        ' Any non-Nothing array, even a zero-length one, selects this branch and
                        ' is resized to the row count; for example, 3 rows give elements 0 to 2,
                        ' each a new UserRoles filled through Fill.
                        ReDim objUserRoles(dvUserRoles.Count - 1)
                        For Each dr In dvUserRoles
                            objUserRoles(i) = New UserRoles
                            objUserRoles(i).Fill(dr("IDUserRoles"), dr("UsersID"), dr("RolesID"), dr("Release"), dr("LastUpdated"), dr("Request"), dr("RequestMessage"))
                            i += 1
                        Next
                    End If
                Else
                    ' An empty table clears the caller's array and returns False, so False does
                    ' not always mean an error occurred.
                    objUserRoles = Nothing
                    bRtn = False
                End If
            Catch exp As Exception
                If ThrowErrors Then RaiseError(Me, exp) Else ExceptionManager.Publish(exp)
                bRtn = False
            End Try
            Return bRtn
    
        End Function
        
        ''' <summary>
        ''' Replaces whatever the ByRef argument held with a fresh DataSet holding one table,
        ''' "UserRoles". Its column names and types must match what ToDataSet writes and what
        ''' FromDataSet and the bag methods read. Making IDUserRoles the primary key is what makes
        ''' duplicate ids fail on insert.
        ''' </summary>
        Public Function CreateDataset(ByRef dsUserRoles As DataSet) As Boolean
            Dim bRtn As Boolean = True
            Try
                dsUserRoles = New DataSet()
                Dim TempTable As DataTable = dsUserRoles.Tables.Add("UserRoles")
                Dim keyColumn As DataColumn
                keyColumn = TempTable.Columns.Add("IDUserRoles", Type.GetType("System.Int32"))
                TempTable.Columns.Add("UsersID", Type.GetType("System.Int32"))
                TempTable.Columns.Add("RolesID", Type.GetType("System.Int32"))
                TempTable.Columns.Add("Release", Type.GetType("System.Int32"))
                TempTable.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
                TempTable.Columns.Add("Request", Type.GetType("System.Int32"))
                TempTable.Columns.Add("RequestMessage", Type.GetType("System.String"))
                TempTable.PrimaryKey = New DataColumn() {keyColumn}
            Catch exp As Exception
                If ThrowErrors Then RaiseError(Me, exp) Else ExceptionManager.Publish(exp)
                bRtn = False
            End Try
            Return bRtn
        End Function
        
        ''' <summary>
        ''' Builds an editable bag through CreatePropertyBag and initializes each property either
        ''' from this instance's fields or, when one is given, from objUserRoles; returns Nothing if
        ''' the bag cannot be built or filling it throws.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objUserRoles As UserRoles = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Support.PropertyBag
            Dim pbBag As Support.PropertyBag
            Try
                If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                If objUserRoles Is Nothing Then
                    pbBag.Properties("IDUserRoles").InitializeValues(_IDUserRoles)
                    pbBag.Properties("UsersID").InitializeValues(_UsersID)
                    pbBag.Properties("RolesID").InitializeValues(_RolesID)
                    pbBag.Properties("Release").InitializeValues(_Release)
                    pbBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                    pbBag.Properties("Request").InitializeValues(_Request)
                    pbBag.Properties("RequestMessage").InitializeValues(_RequestMessage)
                Else
                    pbBag.Properties("IDUserRoles").InitializeValues(objUserRoles.IDUserRoles)
                    pbBag.Properties("UsersID").InitializeValues(objUserRoles.UsersID)
                    pbBag.Properties("RolesID").InitializeValues(objUserRoles.RolesID)
                    pbBag.Properties("Release").InitializeValues(objUserRoles.Release)
                    pbBag.Properties("LastUpdated").InitializeValues(objUserRoles.LastUpdated)
                    pbBag.Properties("Request").InitializeValues(objUserRoles.Request)
                    pbBag.Properties("RequestMessage").InitializeValues(objUserRoles.RequestMessage)
                End If
            Catch exp As Exception
                If ThrowErrors Then RaiseError(Me, exp) Else ExceptionManager.Publish(exp)
                pbBag = Nothing
            End Try
            Return pbBag
        End Function
        ''' <summary>
        ''' Fills a bag from row RowIndex of table TableIndex. A Nothing dataset yields an unfilled
        ''' bag with the default DefaultProperty and no DisplayProperty. When RowIndex is past the
        ''' end, the bag is returned with its specs but no initialized values rather than Nothing;
        ''' for example, RowIndex 2 on 2 rows fails the test Count 2 &gt; 2.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsUserRoles As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Support.PropertyBag
            Dim pbBag As Support.PropertyBag
            Dim dvUserRoles As DataView
            Dim bRtn As Boolean
            Dim drView As DataRowView
            If dsUserRoles Is Nothing Then Return CreatePropertyBag(pbBag)
            bRtn = True
            Try
                If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                dvUserRoles = New DataView(dsUserRoles.Tables(TableIndex))
                If dvUserRoles.Count > RowIndex Then
                    drView = dvUserRoles(RowIndex)
                    pbBag.Properties("IDUserRoles").InitializeValues(drView("IDUserRoles"))
                    pbBag.Properties("UsersID").InitializeValues(drView("UsersID"))
                    pbBag.Properties("RolesID").InitializeValues(drView("RolesID"))
                    pbBag.Properties("Release").InitializeValues(drView("Release"))
                    pbBag.Properties("LastUpdated").InitializeValues(drView("LastUpdated"))
                    pbBag.Properties("Request").InitializeValues(drView("Request"))
                    pbBag.Properties("RequestMessage").InitializeValues(drView("RequestMessage"))
                End If
            Catch exp As Exception
                If ThrowErrors Then RaiseError(Me, exp) Else ExceptionManager.Publish(exp)
                bRtn = False
                pbBag = Nothing
            End Try
            Return pbBag
    
        End Function
        ''' <summary>
        ''' Performs the same row-to-bag copy as the DataSet overload of ToPropertyBag, but builds
        ''' the bag with CreatePreviewBag and IsReadOnly True; an out-of-range RowIndex likewise
        ''' returns an unfilled bag.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsUserRoles As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Support.PropertyBag
            Dim pbBag As Support.PropertyBag
            Dim dvUserRoles As DataView
            Dim bRtn As Boolean
            Dim drView As DataRowView
            ' A Nothing dataset returns a read-only bag from CreatePreviewBag, with no values and
            ' without DefaultProperty or DisplayProperty.
            If dsUserRoles Is Nothing Then Return CreatePreviewBag(pbBag)
            bRtn = True
            Try
                If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                dvUserRoles = New DataView(dsUserRoles.Tables(TableIndex))
                If dvUserRoles.Count > RowIndex Then
                    drView = dvUserRoles(RowIndex)
                    pbBag.Properties("IDUserRoles").InitializeValues(drView("IDUserRoles"))
                    pbBag.Properties("UsersID").InitializeValues(drView("UsersID"))
                    pbBag.Properties("RolesID").InitializeValues(drView("RolesID"))
                    pbBag.Properties("Release").InitializeValues(drView("Release"))
                    pbBag.Properties("LastUpdated").InitializeValues(drView("LastUpdated"))
                    pbBag.Properties("Request").InitializeValues(drView("Request"))
                    pbBag.Properties("RequestMessage").InitializeValues(drView("RequestMessage"))
                End If
            Catch exp As Exception
                If ThrowErrors Then RaiseError(Me, exp) Else ExceptionManager.Publish(exp)
                bRtn = False
                pbBag = Nothing
            End Try
            Return pbBag
    
        End Function
        
        ''' <summary>
        ''' Builds one read-only preview bag per row and uses it as a Hashtable key. The value is
        ''' the row's IDUserRoles, unless aHash holds an entry for that id, in which case it is that
        ''' entry's value member. A Nothing dataset returns an empty table, and an exception
        ''' discards the entries gathered so far in favour of an empty one.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsUserRoles As DataSet, Optional ByVal aHash As Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            Dim Hash As New Hashtable
            Dim dvUserRoles As DataView
            Dim drView As DataRowView
            Dim pbBag As Core.Support.PropertyBag
            If dsUserRoles Is Nothing Then Return Hash
            Try
                dvUserRoles = New DataView(dsUserRoles.Tables(TableIndex))
                For Each drView In dvUserRoles
                    ' A new bag is created for each row, so each row adds a separate key object;
                    ' if creation fails, the whole method returns Nothing instead of the entries
                    ' collected so far.
                    If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    pbBag.Properties("IDUserRoles").InitializeValues(drView("IDUserRoles"))
                    pbBag.Properties("UsersID").InitializeValues(drView("UsersID"))
                    pbBag.Properties("RolesID").InitializeValues(drView("RolesID"))
                    pbBag.Properties("Release").InitializeValues(drView("Release"))
                    pbBag.Properties("LastUpdated").InitializeValues(drView("LastUpdated"))
                    pbBag.Properties("Request").InitializeValues(drView("Request"))
                    pbBag.Properties("RequestMessage").InitializeValues(drView("RequestMessage"))
                    ' aHash is searched with the boxed Int32 taken from the row, so an entry is
                    ' found only when one of its keys equals that Int32 value.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(drView("IDUserRoles")) Then
                        Hash.Add(pbBag, aHash(drView("IDUserRoles")).value)
                    Else
                        Hash.Add(pbBag, drView("IDUserRoles"))
                    End If
    
                Next
            Catch exp As Exception
                If ThrowErrors Then RaiseError(Me, exp) Else ExceptionManager.Publish(exp)
                Hash = New Hashtable
            End Try
    
            Return Hash
        End Function
    
        
        ''' <summary>
        ''' Copies a bag's values back into a record. Returns False for a Nothing bag or when a read
        ''' or conversion throws, and True otherwise.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbUserRoles As Support.PropertyBag, Optional ByRef objUserRoles As UserRoles = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            Dim bRtn As Boolean
            If pbUserRoles Is Nothing Then Return False
            bRtn = True
            Try
                ' When CreateIfNothing is set and no object is passed, a new UserRoles is created
                ' and returned through the ByRef argument, so the values go into it and not into
                ' this instance.
                If CreateIfNothing And (objUserRoles Is Nothing) Then objUserRoles = New UserRoles
                If objUserRoles Is Nothing Then
                    ' This branch writes fields directly and skips PropertyChange, the dirty flag
                    ' and Validate; the object branch below goes through the setters, which raise
                    ' PropertyChange for each value that differs.
                    _IDUserRoles = pbUserRoles.Properties("IDUserRoles").Value
                    ' UsersID and RolesID are read through RawValue.ToInt32; the other values are
                    ' read through Value with implicit conversion.
                    _UsersID = pbUserRoles.Properties("UsersID").RawValue.ToInt32
                    _RolesID = pbUserRoles.Properties("RolesID").RawValue.ToInt32
                    _Release = pbUserRoles.Properties("Release").Value
                    _LastUpdated = pbUserRoles.Properties("LastUpdated").Value
                    _Request = pbUserRoles.Properties("Request").Value
                    _RequestMessage = pbUserRoles.Properties("RequestMessage").Value
                Else
                    objUserRoles.IDUserRoles = pbUserRoles.Properties("IDUserRoles").Value
                    objUserRoles.UsersID = pbUserRoles.Properties("UsersID").RawValue.ToInt32
                    objUserRoles.RolesID = pbUserRoles.Properties("RolesID").RawValue.ToInt32
                    objUserRoles.Release = pbUserRoles.Properties("Release").Value
                    objUserRoles.LastUpdated = pbUserRoles.Properties("LastUpdated").Value
                    objUserRoles.Request = pbUserRoles.Properties("Request").Value
                    objUserRoles.RequestMessage = pbUserRoles.Properties("RequestMessage").Value
                End If
            Catch exp As Exception
                If ThrowErrors Then RaiseError(Me, exp) Else ExceptionManager.Publish(exp)
                bRtn = False
            End Try
            Return bRtn
        End Function
    
        
        ''' <summary>
        ''' Creates a new bag holding seven specs in a fixed order, with IDUserRoles read-only. Each
        ''' spec takes its title, category and description from Properties by key, so a key missing
        ''' from LoadProperties makes it throw and return Nothing. The bag is both assigned to the
        ''' ByRef argument and returned.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Support.PropertyBag
            Try
                pbBag = New Support.PropertyBag()
                Dim pspSpec As Support.PropertySpec
                pspSpec = New Support.PropertySpec("IDUserRoles", Properties("IDUserRoles").Title, GetType(Int32), Properties("IDUserRoles").Category, Properties("IDUserRoles").Description)
                pspSpec.IsReadOnly = True
                ' DisplayProperty is stored exactly as passed, Nothing included, while
                ' DefaultProperty falls back to "IDUserRoles".
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDUserRoles"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(pspSpec)
                ' UsersID is built as a PropertyUserSpec and RequestMessage as a PropertyTextSpec
                ' with an extra True argument; the other properties use plain PropertySpec.
                pspSpec = New Support.PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(Int32), Properties("UsersID").Category, Properties("UsersID").Description)
                pbBag.Properties.Add(pspSpec)
                pspSpec = New Support.PropertySpec("RolesID", Properties("RolesID").Title, GetType(Int32), Properties("RolesID").Category, Properties("RolesID").Description)
                pbBag.Properties.Add(pspSpec)
                pspSpec = New Support.PropertySpec("Release", Properties("Release").Title, GetType(Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(pspSpec)
                pspSpec = New Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(pspSpec)
                pspSpec = New Support.PropertySpec("Request", Properties("Request").Title, GetType(Int32), Properties("Request").Category, Properties("Request").Description)
                pbBag.Properties.Add(pspSpec)
                pspSpec = New Support.PropertyTextSpec("RequestMessage", Properties("RequestMessage").Title, GetType(String), Properties("RequestMessage").Category, Properties("RequestMessage").Description, True)
                pbBag.Properties.Add(pspSpec)
            Catch exp As Exception
                If ThrowErrors Then RaiseError(Me, exp) Else ExceptionManager.Publish(exp)
                pbBag = Nothing
            End Try
            Return pbBag
        End Function
        ''' <summary>
        ''' Adds the same seven specs as CreatePropertyBag, in the same order; the only difference
        ''' is the bag-level IsReadOnly, which defaults to True.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Support.PropertyBag
            Try
                pbBag = New Support.PropertyBag()
                Dim pspSpec As Support.PropertySpec
                pspSpec = New Support.PropertySpec("IDUserRoles", Properties("IDUserRoles").Title, GetType(Int32), Properties("IDUserRoles").Category, Properties("IDUserRoles").Description)
                pspSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDUserRoles"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(pspSpec)
                pspSpec = New Support.PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(Int32), Properties("UsersID").Category, Properties("UsersID").Description)
                pbBag.Properties.Add(pspSpec)
                pspSpec = New Support.PropertySpec("RolesID", Properties("RolesID").Title, GetType(Int32), Properties("RolesID").Category, Properties("RolesID").Description)
                pbBag.Properties.Add(pspSpec)
                pspSpec = New Support.PropertySpec("Release", Properties("Release").Title, GetType(Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(pspSpec)
                pspSpec = New Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(pspSpec)
                pspSpec = New Support.PropertySpec("Request", Properties("Request").Title, GetType(Int32), Properties("Request").Category, Properties("Request").Description)
                pbBag.Properties.Add(pspSpec)
                pspSpec = New Support.PropertyTextSpec("RequestMessage", Properties("RequestMessage").Title, GetType(String), Properties("RequestMessage").Category, Properties("RequestMessage").Description, True)
                pbBag.Properties.Add(pspSpec)
                ' Applied to the whole bag only after every spec has been added.
                pbBag.IsReadOnly = IsReadOnly
            Catch exp As Exception
                If ThrowErrors Then RaiseError(Me, exp) Else ExceptionManager.Publish(exp)
                pbBag = Nothing
            End Try
            Return pbBag
        End Function
        ''' <summary>
        ''' Registers definitions under the seven names the bag builders look up; Release and
        ''' LastUpdated are given an explicit title, description and category, while the others get
        ''' only a name.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Properties.Add("IDUserRoles", New Support.PropertyDefinition("IDUserRoles"))
            Properties.Add("UsersID", New Support.PropertyDefinition("UsersID"))
            Properties.Add("RolesID", New Support.PropertyDefinition("RolesID"))
            Properties.Add("Release", New Support.PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
            Properties.Add("LastUpdated", New Support.PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
            Properties.Add("Request", New Support.PropertyDefinition("Request"))
            Properties.Add("RequestMessage", New Support.PropertyDefinition("RequestMessage"))
        End Sub
        ''' <summary>
        ''' Reports Object rather than a numeric code, even though most conversions below are based
        ''' on the key.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function
    
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            ' Returns True only for a positive key, so both 0 and negative ids give False.
            If _IDUserRoles > 0 Then
                Return True
            Else
                Return False
            End If
        End Function
    
        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            ' Convert.ToByte throws OverflowException for ids above 255 or below 0. ToSByte,
            ' ToInt16, ToChar and the unsigned conversions likewise throw outside their ranges;
            ' for example, id 300 fails here, while ToInt16 returns 300.
            Return Convert.ToByte(_IDUserRoles)
        End Function
    
        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            Return Convert.ToChar(_IDUserRoles)
        End Function
    
        ''' <summary>
        ''' The only conversion that does not use the key.
        ''' </summary>
        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime
            Return _LastUpdated
        End Function
    
        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDUserRoles)
        End Function
    
        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return Convert.ToDouble(_IDUserRoles)
        End Function
    
        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            Return Convert.ToInt16(_IDUserRoles)
        End Function
    
        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            Return _IDUserRoles
        End Function
    
        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(_IDUserRoles)
        End Function
    
        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            Return Convert.ToSByte(_IDUserRoles)
        End Function
    
        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            Return Convert.ToSingle(_IDUserRoles)
        End Function
    
        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            ' Produces the same text as the parameterless ToString.
            Return Convert.ToString(_IDUserRoles)
        End Function
    
        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            ' ChangeType is called without the provider that was passed in.
            Return Convert.ChangeType(_IDUserRoles, conversionType)
        End Function
    
        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            Return Convert.ToUInt16(_IDUserRoles)
        End Function
    
        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDUserRoles)
        End Function
    
        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDUserRoles)
        End Function
    
    End Class
End Namespace
