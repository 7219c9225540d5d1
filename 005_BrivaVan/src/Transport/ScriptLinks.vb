' Represents one link record of five values: a record id, two further integer ids, a release
' number and a last-updated time. It moves those values between private fields, XML serialization,
' ADO.NET DataSets and PropertyBag objects used for property display and editing. Each property
' setter passes a change through PropertyChange, which can cancel it, before setting the dirty
' flag and calling Validate. CreateDataset defines the one-table layout that ToDataSet fills and
' FromDataSet reads. CreatePropertyBag and CreatePreviewBag build bag schemas from the definitions
' that LoadProperties registers. IConvertible turns the record into its record id for numeric and
' text targets and into LastUpdated for dates.
Imports System.Xml.Serialization
Imports System
Imports System.Data
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Support

Namespace Transport

    ''' <summary>
    ''' Each public value property is written as an XML attribute under the ScriptLinks root. ID is
    ''' marked XmlIgnore because IDScriptLinks already carries the same field, so the id appears
    ''' only once in the XML.
    ''' </summary>
    <Serializable(), XmlRootAttribute("ScriptLinks")> Public Class ScriptLinks
        Inherits beldaVan.Transport.Base
        Implements IConvertible

        '' Generic
        Private _IDScriptLinks As Int32 = 0
        ''' <summary>
        ''' The id fields start at zero, so a record built with the parameterless constructor reads
        ''' as id 0 until it is filled or loaded.
        ''' </summary>
        Private _ScriptLinksID As Int32 = 0
        Private _ElementsID As Int32 = 0
        Private _Release As Int32 = 0
        ''' <summary>
        ''' Set from Now when the instance is created, so a new empty record carries its creation
        ''' time rather than a blank date.
        ''' </summary>
        Private _LastUpdated As Date = Now

        ''' <summary>
        ''' Sets _Valid to True whatever the field values are, so every value the setters, Fill or
        ''' the constructors accept counts as valid.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub

        Public Sub New()
            ' The name passed to the base constructor matches the table name used by
            ' CreateDataset, ToDataSet and the XML root.
            MyBase.New("ScriptLinks")

            Validate()
        End Sub
        ''' <summary>
        ''' Same as the parameterless constructor, but also attaches the supplied cache manager to
        ''' the Cache property before validating.
        ''' </summary>
        Public Sub New(ByRef aCache as beldaVan.Cache.CacheManager)
            MyBase.New("ScriptLinks")
            Me.Cache = aCache
            Validate()
        End Sub
        ''' <summary>
        ''' Assigns the fields directly, so this constructor raises no PropertyChange notification
        ''' and leaves the dirty flag untouched.
        ''' </summary>
        Public Sub New(ByVal IDScriptLinks As Int32, ByVal ScriptLinksID As Int32, ByVal ElementsID As Int32, ByVal Release As Int32, ByVal LastUpdated As Date)
            MyBase.New("ScriptLinks")

            _IDScriptLinks = IDScriptLinks
            _ScriptLinksID = ScriptLinksID
            _ElementsID = ElementsID
            _Release = Release
            _LastUpdated = LastUpdated

            Validate()
        End Sub

        ''' <summary>
        ''' Reloads an existing instance in one step with the same direct field writes as the full
        ''' constructor, so nothing is reported as changed. FromDataSet uses it to build each array
        ''' element.
        ''' </summary>
        Public Sub Fill(ByVal IDScriptLinks As Int32, ByVal ScriptLinksID As Int32, ByVal ElementsID As Int32, ByVal Release As Int32, ByVal LastUpdated As Date)

            _IDScriptLinks = IDScriptLinks
            _ScriptLinksID = ScriptLinksID
            _ElementsID = ElementsID
            _Release = Release
            _LastUpdated = LastUpdated

            Validate()

        End Sub

        ''' <summary>
        ''' Returns only the record id as text; a record with id 42 gives "42" whatever its other
        ''' values are.
        ''' </summary>
        Public Overloads Function ToString() As String
            Return _IDScriptLinks.ToString
        End Function

        ''' <summary>
        ''' Two records are equal when they have the same runtime type and the same IDScriptLinks.
        ''' For example, two records with id 5 but different ElementsID values compare equal.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As System.Object) As Boolean
            If obj Is Nothing OrElse Me.GetType IsNot obj.GetType Then
                Return False
            End If

            Dim rec As ScriptLinks = CType(obj, ScriptLinks)
            Return rec.IDScriptLinks = Me.IDScriptLinks
        End Function

        ''' <summary>
        ''' Overrides the base id so that shared base code reads and writes IDScriptLinks. It is
        ''' hidden from property grids and XML so that the id is shown and serialized only once.
        ''' </summary>
        <System.ComponentModel.BrowsableAttribute(False), XmlIgnore()> Public Overrides Property ID() As Integer
            Get
                Return _IDScriptLinks
            End Get
            Set(ByVal Value As Integer)
                ' Assigning the current value does nothing, so no notification is raised and the
                ' dirty flag is not set.
                If (Value <> _IDScriptLinks) Then
                    Dim cancel As Boolean = False
                    ' The cancel flag starts False and is passed to PropertyChange. The new value
                    ' is stored, the record marked dirty and Validate called only if the flag is
                    ' still False afterwards.
                    PropertyChange(Me, "IDScriptLinks", Value, _IDScriptLinks, cancel)
                    If Not (cancel) Then
                        _IsDirty = True
                        _IDScriptLinks = Value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <System.ComponentModel.Description("The unique id assigned to the record"), XmlAttribute("IDScriptLinks")> Public Property IDScriptLinks() As Int32
            Get
                Return _IDScriptLinks
            End Get
            Set(ByVal Value As Int32)
                ' Routes through ID so that both id properties share the same change notification,
                ' cancel check and dirty marking.
                Me.ID = Value
            End Set
        End Property

        <System.ComponentModel.Description(""), XmlAttribute("ScriptLinksID")> Public Property ScriptLinksID() As Int32
            Get
                Return _ScriptLinksID
            End Get
            Set(ByVal Value As Int32)
                ' Follows the same pattern as the ID setter: equal values are skipped, and
                ' PropertyChange can veto the change before the field and the dirty flag are set.
                If (Value <> _ScriptLinksID) Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ScriptLinksID", Value, _ScriptLinksID, cancel)
                    If Not (cancel) Then
                        _IsDirty = True
                        _ScriptLinksID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), XmlAttribute("ElementsID")> Public Property ElementsID() As Int32
            Get
                Return _ElementsID
            End Get
            Set(ByVal Value As Int32)
                ' Uses the same skip, notify, cancel and then dirty sequence as the other setters,
                ' reporting the name ElementsID.
                If (Value <> _ElementsID) Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ElementsID", Value, _ElementsID, cancel)
                    If Not (cancel) Then
                        _IsDirty = True
                        _ElementsID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), XmlAttribute("Release")> Public Property Release() As Int32
            Get
                Return _Release
            End Get
            Set(ByVal Value As Int32)
                ' Uses the same skip, notify, cancel and then dirty sequence, reporting the name
                ' Release.
                If (Value <> _Release) Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Release", Value, _Release, cancel)
                    If Not (cancel) Then
                        _IsDirty = True
                        _Release = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description("The last time the record was updated"), XmlAttribute("LastUpdated")> Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
                ' Date values are compared by exact value, so a time that differs by any amount
                ' counts as a change and raises a notification.
                If (Value <> _LastUpdated) Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "LastUpdated", Value, _LastUpdated, cancel)
                    If Not (cancel) Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''Allow entire object to be placed into dataset.  
        Public Function ToDataSet(Optional ByRef objScriptLinks() As ScriptLinks = Nothing) As DataSet
            ' Any exception is published and the function falls through to return Nothing, so
            ' callers must check for Nothing rather than catch errors.
            Try
                Dim Rec As ScriptLinks
                Dim ds As DataSet
                Dim dr As System.Data.DataRow

                ' CreateDataset assigns the new DataSet through its ByRef parameter. If it reports
                ' failure, no rows are written and the function returns Nothing.
                If CreateDataset(ds) Then
                    ' Without an array, the result is a single row built from this instance's
                    ' fields. With an array, there is one row per element and this instance's own
                    ' values are left out.
                    If objScriptLinks Is Nothing Then
                        dr = ds.Tables("ScriptLinks").NewRow()
                        dr("IDScriptLinks") = _IDScriptLinks
                        dr("ScriptLinksID") = _ScriptLinksID
                        dr("ElementsID") = _ElementsID
                        dr("Release") = _Release
                        dr("LastUpdated") = _LastUpdated
                        ds.Tables("ScriptLinks").Rows.Add(dr)
                    Else
                        ' An empty array gives a DataSet with the table and its schema but no
                        ' rows. The table's primary key on IDScriptLinks means two elements with
                        ' the same id make Rows.Add throw, and the whole call then returns
                        ' Nothing.
                        For Each Rec In objScriptLinks
                            dr = ds.Tables("ScriptLinks").NewRow()
                            dr("IDScriptLinks") = Rec.ID
                            dr("ScriptLinksID") = Rec.ScriptLinksID
                            dr("ElementsID") = Rec.ElementsID
                            dr("Release") = Rec.Release
                            dr("LastUpdated") = Rec.LastUpdated
                            ds.Tables("ScriptLinks").Rows.Add(dr)
                        Next
                    End If

                    Return ds
                End If
            Catch Exp As Exception
                ExceptionManager.Publish(Exp)
            End Try

            Return Nothing
        End Function
        ''' <summary>
        ''' Returns True when at least one row was loaded. It returns False for a Nothing DataSet,
        ''' for an empty table (which also sets the array to Nothing) or for any conversion error.
        ''' </summary>
        Public Function FromDataSet(ByRef dsScriptLinks As DataSet, Optional ByRef objScriptLinks() As ScriptLinks = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean

            If dsScriptLinks Is Nothing Then Return False

            ''The assumption that is made is that this is a sub table, and as so does not have an 
            ''ScriptLinks table stored within the dataset, but just a link table.
            FromDataSet = True
            Try
                Dim dr As DataRowView
                ' Reads the table at TableIndex rather than by name, so any table with the same
                ' column names works. An index past the table count throws and ends in the False
                ' path.
                Dim dv As DataView = New DataView(dsScriptLinks.Tables(TableIndex))

                If dv.Count > 0 Then
                    Dim lt As Integer = 0

                    If objScriptLinks Is Nothing Then
                        ' Only the first row is used when loading this instance. The fields are
                        ' written directly, so no PropertyChange is raised and the record is not
                        ' marked dirty.
                        dr = dv.Item(0)
                        ' CType to Integer throws on DBNull, so a row with any null column makes
                        ' the call return False. Fields assigned before the failing column keep
                        ' their new values.
                        _IDScriptLinks = CType(dr.Item("IDScriptLinks"), Integer)
                        _ScriptLinksID = CType(dr.Item("ScriptLinksID"), Integer)
                        _ElementsID = CType(dr.Item("ElementsID"), Integer)
                        _Release = CType(dr.Item("Release"), Integer)
                        _LastUpdated = dr.Item("LastUpdated")
                    Else
                        ' Sizes the array to the row count, so three rows give indexes 0 to 2. Any
                        ' array passed in is replaced rather than added to.
                        ReDim objScriptLinks(dv.Count - 1)
                        For Each dr In dv
                            objScriptLinks(lt) = New ScriptLinks
                            objScriptLinks(lt).Fill(CType(dr.Item("IDScriptLinks"), Integer), CType(dr.Item("ScriptLinksID"), Integer), CType(dr.Item("ElementsID"), Integer), CType(dr.Item("Release"), Integer), dr.Item("LastUpdated"))
                            lt = lt + 1
                        Next
                    End If
                Else
                    objScriptLinks = Nothing
                    Return False
                End If
            Catch Exp As Exception
                ExceptionManager.Publish(Exp)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Always builds a new DataSet and hands it back through the ByRef parameter. It returns
        ''' False only if building the schema throws.
        ''' </summary>
        Public Function CreateDataset(ByRef dsScriptLinks As DataSet) As Boolean

            ''this is really just used to "Create" a dataset so that it can be sent back
            ''to the client to see if that the structure of it

            CreateDataset = True

            Try
                dsScriptLinks = New DataSet
                Dim dt As DataTable
                dt = dsScriptLinks.Tables.Add("ScriptLinks")

                ''Primary Key
                Dim pk As DataColumn
                ' The Int32 id column is kept so that it can become the table's single-column
                ' primary key below.
                pk = dt.Columns.Add("IDScriptLinks", Type.GetType("System.Int32"))

                dt.Columns.Add("ScriptLinksID", Type.GetType("System.Int32"))
                dt.Columns.Add("ElementsID", Type.GetType("System.Int32"))
                dt.Columns.Add("Release", Type.GetType("System.Int32"))
                dt.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
     
                Dim pkColumns(0) As DataColumn
                pkColumns(0) = pk
                ' With this key set, the table rejects a second row with the same IDScriptLinks,
                ' which ToDataSet depends on for unique ids.
                dt.PrimaryKey = pkColumns

            Catch Exp As Exception
                ExceptionManager.Publish(Exp)
                CreateDataset = False
            End Try
        End Function

        ''' <summary>
        ''' Fills a new editable bag from this instance, or from the given record when one is
        ''' passed. It returns Nothing if the bag could not be built or a value could not be set.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objScriptLinks As ScriptLinks = Nothing, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As PropertyBag
            Dim pbScriptLinks As PropertyBag

            Try
                pbScriptLinks = CreatePropertyBag(Nothing, DefaultProperty, DisplayProperty)
                If pbScriptLinks Is Nothing Then Return Nothing

                If objScriptLinks Is Nothing Then
                    ' Each key used here must match a spec name added by CreatePropertyBag. A
                    ' missing name fails inside the Try and makes the method return Nothing.
                    pbScriptLinks.Properties("IDScriptLinks").InitializeValues(_IDScriptLinks)
                    pbScriptLinks.Properties("ScriptLinksID").InitializeValues(_ScriptLinksID)
                    pbScriptLinks.Properties("ElementsID").InitializeValues(_ElementsID)
                    pbScriptLinks.Properties("Release").InitializeValues(_Release)
                    pbScriptLinks.Properties("LastUpdated").InitializeValues(_LastUpdated)
                Else
                    pbScriptLinks.Properties("IDScriptLinks").InitializeValues(objScriptLinks.IDScriptLinks)
                    pbScriptLinks.Properties("ScriptLinksID").InitializeValues(objScriptLinks.ScriptLinksID)
                    pbScriptLinks.Properties("ElementsID").InitializeValues(objScriptLinks.ElementsID)
                    pbScriptLinks.Properties("Release").InitializeValues(objScriptLinks.Release)
                    pbScriptLinks.Properties("LastUpdated").InitializeValues(objScriptLinks.LastUpdated)
                End If
            Catch Exp As Exception
                ExceptionManager.Publish(Exp)
                Return Nothing
            End Try

            Return pbScriptLinks
        End Function
        ''' <summary>
        ''' Builds a bag from one DataSet row. It returns an empty schema-only bag when the DataSet
        ''' is Nothing, and a bag without values when RowIndex is not below the row count, for
        ''' example row 5 of a 3-row table.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsScriptLinks As DataSet, Optional RowIndex as integer = 0, Optional TableIndex as integer = 0, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As PropertyBag
            Dim pbScriptLinks As PropertyBag
            Dim dr As DataRowView
            ' pbScriptLinks is still unset here, so CreatePropertyBag creates the bag and its
            ' return value is what the caller receives.
            If dsScriptLinks Is Nothing Then Return CreatePropertyBag(pbScriptLinks)

            Dim bDone As Boolean = True
            Try
                pbScriptLinks = CreatePropertyBag(Nothing, DefaultProperty, DisplayProperty)
                If pbScriptLinks Is Nothing Then Return Nothing

                Dim dv As New DataView(dsScriptLinks.Tables(TableIndex))
                If dv.Count > RowIndex Then

                    dr = dv.Item(RowIndex)
                    ' Row values are passed as stored, including DBNull, with no conversion to the
                    ' spec types.
                    pbScriptLinks.Properties("IDScriptLinks").InitializeValues(dr("IDScriptLinks"))
                    pbScriptLinks.Properties("ScriptLinksID").InitializeValues(dr("ScriptLinksID"))
                    pbScriptLinks.Properties("ElementsID").InitializeValues(dr("ElementsID"))
                    pbScriptLinks.Properties("Release").InitializeValues(dr("Release"))
                    pbScriptLinks.Properties("LastUpdated").InitializeValues(dr("LastUpdated"))
                End If
            Catch Exp As Exception
                ExceptionManager.Publish(Exp)
                Return Nothing
            End Try

            Return pbScriptLinks
        End Function
        ''' <summary>
        ''' Same as the DataSet overload of ToPropertyBag, except that a filled result comes from
        ''' CreatePreviewBag and so the whole bag is marked read-only.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsScriptLinks As DataSet, Optional RowIndex as integer = 0, Optional TableIndex as integer = 0, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As PropertyBag
            Dim pbScriptLinks As PropertyBag
            Dim dr As DataRowView
            ' A Nothing DataSet still goes through CreatePropertyBag, so this empty result does
            ' not get the bag-level read-only flag that CreatePreviewBag sets.
            If dsScriptLinks Is Nothing Then Return CreatePropertyBag(pbScriptLinks)

            Dim bDone As Boolean = True
            Try
                pbScriptLinks = CreatePreviewBag(Nothing, True, DefaultProperty, DisplayProperty)
                If pbScriptLinks Is Nothing Then Return Nothing

                Dim dv As New DataView(dsScriptLinks.Tables(TableIndex))
                If dv.Count > RowIndex Then

                    dr = dv.Item(RowIndex)
                    pbScriptLinks.Properties("IDScriptLinks").InitializeValues(dr("IDScriptLinks"))
                    pbScriptLinks.Properties("ScriptLinksID").InitializeValues(dr("ScriptLinksID"))
                    pbScriptLinks.Properties("ElementsID").InitializeValues(dr("ElementsID"))
                    pbScriptLinks.Properties("Release").InitializeValues(dr("Release"))
                    pbScriptLinks.Properties("LastUpdated").InitializeValues(dr("LastUpdated"))
                End If
            Catch Exp As Exception
                ExceptionManager.Publish(Exp)
                Return Nothing
            End Try

            Return pbScriptLinks
        End Function
        ''' <summary>
        ''' Returns a Hashtable whose keys are read-only preview bags, one per row, and whose values
        ''' are the row's id or, when aHash holds that id, the value mapped to it. A Nothing DataSet
        ''' gives an empty table.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsScriptLinks As DataSet, Optional ByVal aHash as SerialHashTable = Nothing, Optional TableIndex as integer = 0, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As Hashtable
            Dim hshReturn As New Hashtable
            If dsScriptLinks Is Nothing Then Return hshreturn

            Try
                Dim dr As DataRowView
                Dim dv As New DataView(dsScriptLinks.Tables(TableIndex))
                Dim pbScriptLinks As PropertyBag
                For each dr in dv
                    pbScriptLinks = CreatePreviewBag(Nothing, True, DefaultProperty, DisplayProperty)
                    ' If a bag cannot be created partway through, the method returns Nothing, and
                    ' any bags already built are dropped.
                    If pbScriptLinks Is Nothing Then Return Nothing

                    pbScriptLinks.Properties("IDScriptLinks").InitializeValues(dr("IDScriptLinks"))
                    pbScriptLinks.Properties("ScriptLinksID").InitializeValues(dr("ScriptLinksID"))
                    pbScriptLinks.Properties("ElementsID").InitializeValues(dr("ElementsID"))
                    pbScriptLinks.Properties("Release").InitializeValues(dr("Release"))
                    pbScriptLinks.Properties("LastUpdated").InitializeValues(dr("LastUpdated"))
                    If aHash IsNot Nothing then
                        ' For example, if aHash maps id 7 to "Main", the row with id 7 stores
                        ' "Main". A row with id 9 that is not in aHash stores 9 itself.
                        If aHash.containskey(dr("IDScriptLinks")) Then
                            hshReturn.Add(pbScriptLinks, aHash.Items(dr("IDScriptLinks")).value)
                        Else
                            hshReturn.Add(pbScriptLinks, dr("IDScriptLinks"))
                        End If
                    Else
                        hshReturn.Add(pbScriptLinks, dr("IDScriptLinks"))
                    End If
                Next

            Catch Exp As Exception
                ExceptionManager.Publish(Exp)
                ' Any exception discards the partial results, so the caller gets an empty
                ' Hashtable rather than Nothing or a half-filled one.
                hshReturn = New Hashtable
            End Try

            Return hshReturn
           
        End Function

        ''' <summary>
        ''' Copies bag values into this instance or into the given record. It returns False for a
        ''' Nothing bag or when any read or conversion throws; earlier assignments are kept.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbScriptLinks As PropertyBag, Optional ByRef objScriptLinks As ScriptLinks = Nothing, Optional CreateIfNothing As Boolean = False) As Boolean

            If pbScriptLinks Is Nothing Then Return False

            FromPropertyBag = True
            Try
                ' Because the record parameter is ByRef, a record created here is handed back to
                ' the caller. When CreateIfNothing is False and no record is passed, the values go
                ' into this instance.
                If CreateIfNothing And objScriptLinks Is Nothing Then objScriptLinks = New ScriptLinks

                If objScriptLinks Is Nothing Then
                    ' This branch writes fields directly, so no PropertyChange or dirty flag
                    ' results. The other branch goes through the property setters, which notify,
                    ' can be cancelled and mark the record dirty.
                    _IDScriptLinks = pbScriptLinks.Properties("IDScriptLinks").Value
                    ' ScriptLinksID and ElementsID are read through RawValue.ToInt32, while the
                    ' other three are read from Value and converted implicitly to the field types.
                    _ScriptLinksID = pbScriptLinks.Properties("ScriptLinksID").RawValue.ToInt32
                    _ElementsID = pbScriptLinks.Properties("ElementsID").RawValue.ToInt32
                    _Release = pbScriptLinks.Properties("Release").Value
                    _LastUpdated = pbScriptLinks.Properties("LastUpdated").Value
                Else
                    objScriptLinks.IDScriptLinks = pbScriptLinks.Properties("IDScriptLinks").Value
                    objScriptLinks.ScriptLinksID = pbScriptLinks.Properties("ScriptLinksID").RawValue.ToInt32
                    objScriptLinks.ElementsID = pbScriptLinks.Properties("ElementsID").RawValue.ToInt32
                    objScriptLinks.Release = pbScriptLinks.Properties("Release").Value
                    objScriptLinks.LastUpdated = pbScriptLinks.Properties("LastUpdated").Value
                End If
            Catch Exp As Exception
                ExceptionManager.Publish(Exp)
                FromPropertyBag = False
            End Try
        End Function

        ''' <summary>
        ''' Builds a new bag with one spec per field, using the titles, categories and descriptions
        ''' stored under the same names in Properties. The bag is both assigned to the ByRef
        ''' parameter and returned; both are Nothing on failure.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As PropertyBag

            Try
                pbBag = New PropertyBag
                Dim psSpec As PropertySpec

                'create the custom descriptions Object
                psSpec= new PropertySpec("IDScriptLinks", Properties("IDScriptLinks").Title, Gettype(Integer), Properties("IDScriptLinks").Category, Properties("IDScriptLinks").Description)
                ' Only the id spec is read-only in an editable bag, so users can change the other
                ' four values but never the record id.
                psSpec.IsReadOnly=True
                pbBag.DisplayProperty=DisplayProperty
                If DefaultProperty Is Nothing Then
                    ' With no default property given, the id is selected first in the bag.
                    pbBag.DefaultProperty=("IDScriptLinks")
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(psSpec)
                psSpec= new PropertySpec("ScriptLinksID", Properties("ScriptLinksID").Title, Gettype(Integer), Properties("ScriptLinksID").Category, Properties("ScriptLinksID").Description)
                pbBag.Properties.Add(psSpec)
                psSpec= new PropertySpec("ElementsID", Properties("ElementsID").Title, Gettype(Integer), Properties("ElementsID").Category, Properties("ElementsID").Description)
                pbBag.Properties.Add(psSpec)
                psSpec= new PropertySpec("Release", Properties("Release").Title, Gettype(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(psSpec)
                psSpec= new PropertySpec("LastUpdated", Properties("LastUpdated").Title, Gettype(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(psSpec)

            Catch Exp As Exception
                ExceptionManager.Publish(Exp)
                pbBag = Nothing
            End Try

            Return pbBag
        End Function

        ''' <summary>
        ''' Builds the same five specs as CreatePropertyBag. It adds a bag-wide IsReadOnly flag that
        ''' defaults to True, which the preview methods rely on.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional IsReadOnly as boolean = true, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As PropertyBag

            Try
                pbBag = New PropertyBag
                Dim psSpec As PropertySpec

                'create the custom descriptions Object
                psSpec= new PropertySpec("IDScriptLinks", Properties("IDScriptLinks").Title, Gettype(Integer), Properties("IDScriptLinks").Category, Properties("IDScriptLinks").Description)
                psSpec.IsReadOnly=True
                pbBag.DisplayProperty=DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty=("IDScriptLinks")
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(psSpec)
                psSpec= new PropertySpec("ScriptLinksID", Properties("ScriptLinksID").Title, Gettype(Integer), Properties("ScriptLinksID").Category, Properties("ScriptLinksID").Description)
                pbBag.Properties.Add(psSpec)
                psSpec= new PropertySpec("ElementsID", Properties("ElementsID").Title, Gettype(Integer), Properties("ElementsID").Category, Properties("ElementsID").Description)
                pbBag.Properties.Add(psSpec)
                psSpec= new PropertySpec("Release", Properties("Release").Title, Gettype(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(psSpec)
                psSpec= new PropertySpec("LastUpdated", Properties("LastUpdated").Title, Gettype(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(psSpec)
                ' The flag is set only after every spec has been added. If an earlier step throws,
                ' the method returns Nothing rather than a partly built bag.
                pbBag.IsReadOnly = IsReadOnly
            Catch Exp As Exception
                ExceptionManager.Publish(Exp)
                pbBag = Nothing
            End Try

            Return pbBag
        End Function

        ''' <summary>
        ''' Registers the display definitions that CreatePropertyBag and CreatePreviewBag look up by
        ''' name. Each key must match the spec names used there, or those lookups fail and the bag
        ''' builders return Nothing.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            ''Generic
			Properties.Add("IDScriptLinks", new PropertyDefinition("IDScriptLinks"))
			Properties.Add("ScriptLinksID", new PropertyDefinition("ScriptLinksID"))
			Properties.Add("ElementsID", new PropertyDefinition("ElementsID"))
			' Release is shown with the title Status in the General Information category, while
			' LastUpdated goes under Miscellaneous.
			Properties.Add("Release", new PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
			Properties.Add("LastUpdated", new PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
        End Sub

#Region " IConvertible interfaces "

        ''' <summary>
        ''' Reports Object so that Convert routes conversions through the methods below rather than
        ''' treating the record as a primitive.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements IConvertible.GetTypeCode
            Return (TypeCode.Object)
        End Function

        ' boolean
        Function ToBoolean(ByVal provider As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
            ' Only a positive id counts as True, so a new record with id 0 and any negative id
            ' both convert to False.
            If _IDScriptLinks > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ' unsigned byte
        Function ToByte(ByVal provider As IFormatProvider) As Byte Implements IConvertible.ToByte
            ' Narrowing CType throws OverflowException for ids outside 0 to 255; id 300, for
            ' example, cannot become a Byte.
            Return CType(_IDScriptLinks, Byte)
        End Function

        ' char
        Function ToChar(ByVal provider As IFormatProvider) As Char Implements IConvertible.ToChar
            ' Convert.ToChar treats the id as a UTF-16 code point and throws OverflowException for
            ' negative ids or ids above 65535.
            Return Convert.ToChar(_IDScriptLinks)
        End Function

        ' datetime
        Function ToDateTime(ByVal provider As IFormatProvider) As DateTime Implements IConvertible.ToDateTime
            ' The only conversion that does not use the id; it returns the last-updated time.
            Return _LastUpdated
        End Function

        ' fixed precision
        Function ToDecimal(ByVal provider As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
            Return CType(_IDScriptLinks, Decimal)
        End Function

        ' double-precision floating point
        Function ToDouble(ByVal provider As IFormatProvider) As Double Implements IConvertible.ToDouble
            Return CType(_IDScriptLinks, Double)
        End Function

        ' 16-bit signed integer
        Function ToInt16(ByVal provider As IFormatProvider) As Int16 Implements IConvertible.ToInt16
            ' Ids outside -32768 to 32767 throw OverflowException here.
            Return CType(_IDScriptLinks, Int16)
        End Function

        ' 32-bit signed integer
        Function ToInt32(ByVal provider As IFormatProvider) As Int32 Implements IConvertible.ToInt32
            Return _IDScriptLinks
        End Function

        ' 64-bit signed integer
        Function ToInt64(ByVal provider As IFormatProvider) As Int64 Implements IConvertible.ToInt64
            Return CType(_IDScriptLinks, Int64)
        End Function

        ' signed byte
        Function ToSByte(ByVal provider As IFormatProvider) As SByte Implements IConvertible.ToSByte
            ' Only ids from -128 to 127 convert; others throw OverflowException.
            Return CType(_IDScriptLinks, SByte)
        End Function

        ' single-precision floating point
        Function ToSingle(ByVal provider As IFormatProvider) As Single Implements IConvertible.ToSingle
            ' Single keeps integers exactly only up to 16,777,216, so larger ids may come back
            ' rounded.
            Return CType(_IDScriptLinks, Single)
        End Function

        Overloads Function ToString(ByVal provider As IFormatProvider) As String Implements IConvertible.ToString
            ' The provider is ignored; the id is turned into text the same way as the
            ' parameterless ToString.
            Return CType(_IDScriptLinks, String)
        End Function

       '' widening and narrowing conversions
        Function ToType(ByVal conversionType As System.Type, ByVal provider As IFormatProvider) As Object Implements IConvertible.ToType
            ' Converts the id, not the record, to the requested type, so the narrowing rules above
            ' apply. A DateTime target throws InvalidCastException instead of returning
            ' LastUpdated. The provider is not passed on.
            Return Convert.ChangeType(_IDScriptLinks, conversionType)
        End Function

        ' 16-bit unsigned integer
        Function ToUInt16(ByVal provider As IFormatProvider) As UInt16 Implements IConvertible.ToUInt16
            ' Negative ids and ids above 65535 throw OverflowException.
            Return CType(_IDScriptLinks, UInt16)
        End Function

        ' 32-bit unsigned integer
        Function ToUInt32(ByVal provider As IFormatProvider) As UInt32 Implements IConvertible.ToUInt32
            ' Any negative id throws OverflowException when converted to an unsigned type.
            Return CType(_IDScriptLinks, UInt32)
        End Function

        ' 64-bit unsigned integer
        Function ToUInt64(ByVal provider As IFormatProvider) As UInt64 Implements IConvertible.ToUInt64
            ' Every non-negative id fits; negative ids throw OverflowException.
            Return CType(_IDScriptLinks, UInt64)
        End Function

#End Region

    End Class

End Namespace
