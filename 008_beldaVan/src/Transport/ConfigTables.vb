' Holds one record of thirteen fields keyed by an integer ID and converts it to and from DataSets,
' property bags and IConvertible targets. Each field is written either directly (constructors,
' Fill, and the single-object paths of FromDataSet and FromPropertyBag) or through a property
' setter that asks the base PropertyChange for permission, marks the object dirty and re-runs
' Validate. CreateDataset fixes the table layout that ToDataSet writes and FromDataSet reads.
' LoadProperties registers the captions that CreatePropertyBag and CreatePreviewBag copy into each
' spec, so column, definition and spec names must agree across all of them. Each DataSet and bag
' method catches its own exceptions and returns Nothing, False or an empty result.
Option Explicit On 

Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports beldaVan.Transport
Imports beldaVan.Core.Support
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.Math

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport
	''' <summary>
	''' Marked serializable, with ConfigTables as the XML root element. The data properties map to
	''' XML attributes while ID is excluded, so the key is written only once, under IDConfigTables.
	''' </summary>
	<System.Serializable(), XmlRoot("ConfigTables")>  _
	Public Class ConfigTables
		Inherits Base
		Implements IConvertible

		#Region " Class Member Declarations "
		''' <summary>
		''' Record key. It drives equality, ToString and every IConvertible conversion except
		''' ToDateTime, and stays 0 until a constructor, Fill, a setter or a load assigns it.
		''' </summary>
		Private _IDConfigTables As Integer = 0
		Private _ConfigID As Integer = 0
		Private _Title As String = ""
		Private _Name As String = ""
		Private _Translated As Integer = 0
		Private _Logging As Integer = 0
		Private _Release As Integer = 0
		''' <summary>
		''' Initialised to the local time when the instance is created, so a new object already
		''' carries a timestamp. The full constructor, Fill and the loaders overwrite it.
		''' </summary>
		Private _LastUpdated As DateTime = Now
		Private _tblVersion As Integer = 0
		Private _Description As String = ""
		''' <summary>
		''' Has no initialiser, so it starts as False, the Boolean default.
		''' </summary>
		Private _textImage As Boolean
		Private _fileGroup As String = ""
		''' <summary>
		''' Plain integer field; the Clone property exposing it is an ordinary property, not a copy
		''' operation.
		''' </summary>
		Private _Clone As Integer = 0
		#End Region
		
		''' <summary>
		''' Always marks the object valid. All three constructors, Fill and each committed setter
		''' call it, so any check placed here runs again after every change.
		''' </summary>
		Public Overrides Sub Validate()            
            _Valid = True
        End Sub
        

		#Region "Constructors"
        ''' <summary>
        ''' Parameterless constructor used by FromDataSet, FromPropertyBag and XML serialization.
        ''' The base receives the entity name ConfigTables, and all fields keep their declared
        ''' defaults.
        ''' </summary>
        Public Sub New()
            MyBase.New("ConfigTables")
            Validate()
        End Sub

        ''' <summary>
        ''' Same as the parameterless constructor, but it also hands the given cache manager to the
        ''' base Cache property before validating.
        ''' </summary>
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("ConfigTables")
            Cache = aCache
            Validate()
        End Sub

		''' <summary>
		''' Builds a fully populated record by writing the backing fields directly. No
		''' PropertyChange notification is raised and the dirty flag is not set here, unlike
		''' assigning the same values through the properties.
		''' </summary>
		Public Sub New(IDConfigTables As Integer, ConfigID As Integer, Title As String, Name As String, Translated As Integer, Logging As Integer, Release As Integer, LastUpdated As DateTime, tblVersion As Integer, Description As String, textImage As Boolean, fileGroup As String, Clone As Integer)
			MyBase.New("ConfigTables")
			_IDConfigTables = IDConfigTables
			_ConfigID = ConfigID
			_Title = Title
			_Name = Name
			_Translated = Translated
			_Logging = Logging
			_Release = Release
			_LastUpdated = LastUpdated
			_tblVersion = tblVersion
			_Description = Description
			_textImage = textImage
			_fileGroup = fileGroup
			_Clone = Clone
			Validate()
		End Sub
		#End Region
				
		''' <summary>
		''' Overwrites every field of an existing instance in one call, bypassing the setters the
		''' same way the full constructor does; FromDataSet relies on it to load each row into a
		''' fresh object. Arguments are positional and many share the Integer type, so callers must
		''' keep exactly this order or values land in the wrong field without any compile error.
		''' </summary>
		Public Sub Fill(IDConfigTables As Integer, ConfigID As Integer, Title As String, Name As String, Translated As Integer, Logging As Integer, Release As Integer, LastUpdated As DateTime, tblVersion As Integer, Description As String, textImage As Boolean, fileGroup As String, Clone As Integer) 
            _IDConfigTables = IDConfigTables
			_ConfigID = ConfigID
			_Title = Title
			_Name = Name
			_Translated = Translated
			_Logging = Logging
			_Release = Release
			_LastUpdated = LastUpdated
			_tblVersion = tblVersion
			_Description = Description
			_textImage = textImage
			_fileGroup = fileGroup
			_Clone = Clone
            Validate()
        End Sub

        ''' <summary>
        ''' Returns only the key as text, so ID 42 gives "42". Declared Overloads rather than
        ''' Overrides, so this version is chosen only when the call is made through a ConfigTables
        ''' reference.
        ''' </summary>
        Public Overloads Function ToString() As String
            Return _IDConfigTables.ToString()
        End Function

        ''' <summary>
        ''' Two records are equal when they have exactly the same runtime type and the same
        ''' IDConfigTables; all other fields are ignored. An edited copy with ID 5 still equals the
        ''' stored record with ID 5, and an instance of a derived type never equals a plain
        ''' ConfigTables.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then
                Return False
            End If

            Return CType(obj, ConfigTables).IDConfigTables = Me.IDConfigTables
        End Function

		#Region " Class Property Declarations "
		
        ''' <summary>
        ''' Base-class key property, hidden from property grids and from XML so the key is exposed
        ''' once, through IDConfigTables.
        ''' </summary>
        <BrowsableAttribute(False), XmlIgnore()> _
        Public Overrides Property ID() As Integer
            Get
                Return _IDConfigTables
            End Get
            Set(Value As Integer)
                ' This setter pattern is shared by every property below. An unchanged value is
                ' ignored. Otherwise PropertyChange receives the new value, the old value and a
                ' Cancel flag. The value is stored, the object marked dirty and Validate rerun
                ' only if Cancel is still False afterwards.
                If Not Value = _IDConfigTables Then
                    Dim Cancel As Boolean = False
                    ' The change is announced under the name IDConfigTables, not ID, so listeners
                    ' see the same name whichever of the two key properties was assigned.
                    PropertyChange(Me, "IDConfigTables", Value, _IDConfigTables, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _IDConfigTables = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("IDConfigTables"), Description("The unique id assigned to the record")> _
        Public Property IDConfigTables() As Integer
            Get
                Return _IDConfigTables
            End Get
            Set(Value As Integer)
                ' Routes through ID so both key properties share a single notification, dirty-flag
                ' and validation path.
                ID = Value
            End Set
        End Property

		<Description(""), XmlAttributeAttribute("ConfigID")> _
		Public Property ConfigID() As Integer
			Get
				Return _ConfigID
			End Get
			Set (Value As Integer)
				If Not Value = _ConfigID Then
					Dim Cancel As Boolean = False
                    PropertyChange(Me, "ConfigID", Value, _ConfigID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        ' The field is assigned only after the notification, so while
                        ' PropertyChange runs, _ConfigID still holds the old value that was passed
                        ' to it.
                        _ConfigID = Value
                        Validate()
                    End If
				End If
			End Set
		End Property

		<XmlAttribute("Title"), Description("")> _
		Public Property Title() As String
			Get
				Return _Title
			End Get
			Set (Value As String)
				' Strings are compared with the Visual Basic = operator, which treats Nothing and
				' "" as equal. Changing Title from "" to Nothing therefore raises no change and
				' leaves the field as it was; the same holds for Name, Description and fileGroup.
				If Not Value = _Title Then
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

		<Description(""), XmlAttributeAttribute("Name")> _
		Public Property Name() As String
			Get
				Return _Name
			End Get
			Set (Value As String)
				If Not Value = _Name Then
					Dim Cancel As Boolean = False
                    PropertyChange(Me, "Name", Value, _Name, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _Name = Value
                        Validate()
                    End If
				End If
			End Set
		End Property

		<XmlAttribute("Translated"), Description("")> _
		Public Property Translated() As Integer
			Get
				Return _Translated
			End Get
			Set (Value As Integer)
				If Not Value = _Translated Then
					Dim Cancel As Boolean = False
                    PropertyChange(Me, "Translated", Value, _Translated, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _Translated = Value
                        Validate()
                    End If
				End If
			End Set
		End Property

		<XmlAttribute("Logging"), Description("")> _
		Public Property Logging() As Integer
			Get
				Return _Logging
			End Get
			Set (Value As Integer)
				If Not Value = _Logging Then
					Dim Cancel As Boolean = False
                    PropertyChange(Me, "Logging", Value, _Logging, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _Logging = Value
                        Validate()
                    End If
				End If
			End Set
		End Property

		<Description(""), XmlAttributeAttribute("Release")> _
		Public Property Release() As Integer
			Get
				Return _Release
			End Get
			Set (Value As Integer)
				If Not Value = _Release Then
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

		<XmlAttribute("LastUpdated"), _
		Description("The last time the record was updated")> _
		Public Property LastUpdated() As DateTime
			Get
				Return _LastUpdated
			End Get
			Set (Value As DateTime)
				' DateTime equality compares ticks only, so assigning the same instant with a
				' different Kind counts as no change and is not stored.
				If Not Value = _LastUpdated Then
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

		<Description(""), XmlAttributeAttribute("tblVersion")> _
		Public Property tblVersion() As Integer
			Get
				Return _tblVersion
			End Get
			Set (Value As Integer)
				If Not Value = _tblVersion Then
					Dim Cancel As Boolean = False
                    PropertyChange(Me, "tblVersion", Value, _tblVersion, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _tblVersion = Value
                        Validate()
                    End If
				End If
			End Set
		End Property

		<XmlAttribute("Description"), Description("")> _
		Public Property Description() As String
			Get
				Return _Description
			End Get
			Set (Value As String)
				If Not Value = _Description Then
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

		<Description(""), XmlAttributeAttribute("textImage")> _
		Public Property textImage() As Boolean
			Get
				Return _textImage
			End Get
			Set (Value As Boolean)
				If Not Value = _textImage Then
					Dim Cancel As Boolean = False
                    PropertyChange(Me, "textImage", Value, _textImage, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _textImage = Value
                        Validate()
                    End If
				End If
			End Set
		End Property

		<XmlAttribute("fileGroup"), Description("")> _
		Public Property fileGroup() As String
			Get
				Return _fileGroup
			End Get
			Set (Value As String)
				If Not Value = _fileGroup Then
					Dim Cancel As Boolean = False
                    PropertyChange(Me, "fileGroup", Value, _fileGroup, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _fileGroup = Value
                        Validate()
                    End If
				End If
			End Set
		End Property

		<Description(""), XmlAttributeAttribute("Clone")> _
		Public Property Clone() As Integer
			Get
				Return _Clone
			End Get
			Set (Value As Integer)
				If Not Value = _Clone Then
					Dim Cancel As Boolean = False
                    PropertyChange(Me, "Clone", Value, _Clone, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _Clone = Value
                        Validate()
                    End If
				End If
			End Set
		End Property

		#End Region
		
		#Region " Conversions Code "
        
		''' <summary>
		''' Fills a new table from CreateDataset. With no array, it adds one row from this
		''' instance's fields. With an array, it adds one row per element read through its
		''' properties, and this instance's own values are not added; an empty array yields the
		''' table with no rows. IDConfigTables is the table's primary key, so two elements with the
		''' same ID make Rows.Add throw, and the method then ends with Nothing.
		''' </summary>
		Public Function ToDataSet(Optional ByRef objConfigTables As ConfigTables() = Nothing) As DataSet
            Try
                Dim dsConfigTables As DataSet
                Dim dtConfigTables As DataTable
                Dim drConfigTables As DataRow
                Dim aConfigTables As ConfigTables
                ' If the schema cannot be built, nothing is returned from inside this block and
                ' execution reaches the final Return Nothing.
                If CreateDataset(dsConfigTables) Then
                    If objConfigTables Is Nothing Then
						' Each column name here must match one added in CreateDataset, or the
						' DataRow indexer throws and the whole conversion fails.
						drConfigTables = dsConfigTables.Tables("ConfigTables").NewRow()
                        drConfigTables("IDConfigTables") = _IDConfigTables
						drConfigTables("ConfigID") = _ConfigID
						drConfigTables("Title") = _Title
						drConfigTables("Name") = _Name
						drConfigTables("Translated") = _Translated
						drConfigTables("Logging") = _Logging
						drConfigTables("Release") = _Release
						drConfigTables("LastUpdated") = _LastUpdated
						drConfigTables("tblVersion") = _tblVersion
						drConfigTables("Description") = _Description
						drConfigTables("textImage") = _textImage
						drConfigTables("fileGroup") = _fileGroup
						drConfigTables("Clone") = _Clone
						' NewRow creates a detached row, and it joins the table only here after
						' all columns are set, so a failing assignment above never leaves a
						' half-filled row in the table.
						dsConfigTables.Tables("ConfigTables").Rows.Add(drConfigTables)
                    Else
                        For Each aConfigTables In objConfigTables
							drConfigTables = dsConfigTables.Tables("ConfigTables").NewRow()
							' ID and IDConfigTables read the same field, so the key column gets
							' the same value through either property.
							drConfigTables("IDConfigTables") = aConfigTables.ID
							drConfigTables("ConfigID") = aConfigTables.ConfigID
							drConfigTables("Title") = aConfigTables.Title
							drConfigTables("Name") = aConfigTables.Name
							drConfigTables("Translated") = aConfigTables.Translated
							drConfigTables("Logging") = aConfigTables.Logging
							drConfigTables("Release") = aConfigTables.Release
							drConfigTables("LastUpdated") = aConfigTables.LastUpdated
							drConfigTables("tblVersion") = aConfigTables.tblVersion
							drConfigTables("Description") = aConfigTables.Description
							drConfigTables("textImage") = aConfigTables.textImage
							drConfigTables("fileGroup") = aConfigTables.fileGroup
							drConfigTables("Clone") = aConfigTables.Clone
							dsConfigTables.Tables("ConfigTables").Rows.Add(drConfigTables)
						Next aConfigTables
                    End If
                    Return (dsConfigTables)
                End If
            Catch ex As Exception
                ' ThrowErrors chooses between passing the exception to the base RaiseError and
                ' publishing it through the exception manager. The same choice is repeated in
                ' every catch block below.
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            End Try
            Return Nothing
        End Function

		''' <summary>
		''' Loads from table TableIndex of the given DataSet. Without an array, it copies only the
		''' first row into this instance's fields directly, with no notifications, dirty flag or
		''' Validate. With an array, the caller's variable is replaced by a new array holding one
		''' filled object per row, so passing any non-Nothing array, even an empty one, selects that
		''' path.
		''' </summary>
		Public Function FromDataSet(ByRef dsConfigTables As DataSet, Optional ByRef objConfigTables As ConfigTables() = Nothing, Optional ByVal TableIndex As Integer = 0 ) As Boolean
        	Dim drView As DataRowView
            Dim bRet As Boolean = True
            Dim dvConfigTables As DataView
            If dsConfigTables Is Nothing Then Return False
            Try
                ' A DataView over the table gives indexed row access; with no sort or filter set,
                ' its order is the table's row order.
                dvConfigTables = New DataView(dsConfigTables.Tables(TableIndex))
                If dvConfigTables.Count > 0 Then
                    Dim i As Integer = 0
                    If objConfigTables Is Nothing Then
						drView = dvConfigTables(0)
                        ' Each cast needs a non-null value of a compatible type. A DBNull cell,
                        ' such as a NULL Title, makes CType throw, and the method returns False
                        ' with the fields assigned before it already overwritten.
                        _IDConfigTables = CType(drView.Item("IDConfigTables"), Integer)
						_ConfigID = CType(drView.Item("ConfigID"), Integer)
						_Title = CType(drView.Item("Title"), String)
						_Name = CType(drView.Item("Name"), String)
						_Translated = CType(drView.Item("Translated"), Integer)
						_Logging = CType(drView.Item("Logging"), Integer)
						_Release = CType(drView.Item("Release"), Integer)
						_LastUpdated = CType(drView.Item("LastUpdated"), DateTime)
						_tblVersion = CType(drView.Item("tblVersion"), Integer)
						_Description = CType(drView.Item("Description"), String)
						_textImage = CType(drView.Item("textImage"), Boolean)
						_fileGroup = CType(drView.Item("fileGroup"), String)
						_Clone = CType(drView.Item("Clone"), Integer)
                    Else
                        ' ReDim without Preserve discards whatever array the caller passed. For 3
                        ' rows the new array has indices 0 to 2, matching the counter i as it
                        ' advances.
                        ReDim objConfigTables(dvConfigTables.Count - 1)
                        For Each drView In dvConfigTables
                            objConfigTables(i) = New ConfigTables()
                            ' Values go to Fill positionally in its parameter order, with the same
                            ' DBNull rule as the single-row path. The new array is already in the
                            ' caller's variable, so a failing row leaves it partly filled, with
                            ' Nothing from that index on.
                            objConfigTables(i).Fill(CType(drView.Item("IDConfigTables"), Integer), CType(drView.Item("ConfigID"), Integer), CType(drView.Item("Title"), String), CType(drView.Item("Name"), String), CType(drView.Item("Translated"), Integer), CType(drView.Item("Logging"), Integer), CType(drView.Item("Release"), Integer), CType(drView.Item("LastUpdated"), DateTime), CType(drView.Item("tblVersion"), Integer), CType(drView.Item("Description"), String), CType(drView.Item("textImage"), Boolean), CType(drView.Item("fileGroup"), String), CType(drView.Item("Clone"), Integer))
                            i = i + 1
                        Next drView
                    End If
                Else
                    ' An empty table also sets the caller's array variable to Nothing. A Nothing
                    ' DataSet returns False earlier and leaves that variable untouched.
                    objConfigTables = Nothing
                    bRet = False
                End If
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                bRet = False
            End Try
            Return bRet
        End Function

		''' <summary>
		''' Creates a new DataSet into the ByRef argument, replacing whatever it held. The DataSet
		''' has a single table named ConfigTables whose thirteen typed columns mirror the fields.
		''' ToDataSet finds the table by that name, while FromDataSet reads by position, where this
		''' table is index 0.
		''' </summary>
		Public Function CreateDataset(ByRef dsConfigTables As DataSet) As Boolean 
            Dim bRet As Boolean = True
            Dim dtConfigTables As DataTable
            Dim dcColumn As DataColumn
            Try
                dsConfigTables = New DataSet()
                dtConfigTables = dsConfigTables.Tables.Add("ConfigTables")

                ' Only the key column is kept in dcColumn because it becomes the primary key
                ' below.
                dcColumn = dtConfigTables.Columns.Add("IDConfigTables", GetType(System.Int32))
				dtConfigTables.Columns.Add("ConfigID", GetType(System.Int32))
				dtConfigTables.Columns.Add("Title", GetType(System.String))
				dtConfigTables.Columns.Add("Name", GetType(System.String))
				dtConfigTables.Columns.Add("Translated", GetType(System.Int32))
				dtConfigTables.Columns.Add("Logging", GetType(System.Int32))
				dtConfigTables.Columns.Add("Release", GetType(System.Int32))
				dtConfigTables.Columns.Add("LastUpdated", GetType(System.DateTime))
				dtConfigTables.Columns.Add("tblVersion", GetType(System.Int32))
				dtConfigTables.Columns.Add("Description", GetType(System.String))
				dtConfigTables.Columns.Add("textImage", GetType(System.Boolean))
				dtConfigTables.Columns.Add("fileGroup", GetType(System.String))
				dtConfigTables.Columns.Add("Clone", GetType(System.Int32))
				' The primary key makes IDConfigTables unique and non-null within the table, which
				' is why duplicate IDs are rejected in ToDataSet.
				dtConfigTables.PrimaryKey = New DataColumn(){dcColumn}
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' On failure, dsConfigTables still points at the partly built DataSet, since it
                ' was assigned before the error.
                bRet = False
            End Try
            Return bRet
        End Function


		''' <summary>
		''' Builds an editable bag from CreatePropertyBag and seeds it from objConfigTables when one
		''' is given, otherwise from this instance's fields. Another object's values are read
		''' through its properties, which return the same fields. Returns Nothing if the bag could
		''' not be created or filling it failed.
		''' </summary>
		Public Function ToPropertyBag(Optional ByRef objConfigTables As ConfigTables = Nothing, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Dim pbConfigTables As beldaVan.Core.Support.PropertyBag
            Try
                ' CreatePropertyBag both assigns the ByRef bag and returns it, so a Nothing result
                ' means the bag variable is Nothing too.
                If CreatePropertyBag(pbConfigTables, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                If objConfigTables Is Nothing Then
					' Each key must name a spec added by CreatePropertyBag, and InitializeValues
					' receives the field's current value.
					pbConfigTables.Properties("IDConfigTables").InitializeValues(_IDConfigTables)
					pbConfigTables.Properties("ConfigID").InitializeValues(_ConfigID)
					pbConfigTables.Properties("Title").InitializeValues(_Title)
					pbConfigTables.Properties("Name").InitializeValues(_Name)
					pbConfigTables.Properties("Translated").InitializeValues(_Translated)
					pbConfigTables.Properties("Logging").InitializeValues(_Logging)
					pbConfigTables.Properties("Release").InitializeValues(_Release)
					pbConfigTables.Properties("LastUpdated").InitializeValues(_LastUpdated)
					pbConfigTables.Properties("tblVersion").InitializeValues(_tblVersion)
					pbConfigTables.Properties("Description").InitializeValues(_Description)
					pbConfigTables.Properties("textImage").InitializeValues(_textImage)
					pbConfigTables.Properties("fileGroup").InitializeValues(_fileGroup)
					pbConfigTables.Properties("Clone").InitializeValues(_Clone)
                Else
					pbConfigTables.Properties("IDConfigTables").InitializeValues(objConfigTables.IDConfigTables)
					pbConfigTables.Properties("ConfigID").InitializeValues(objConfigTables.ConfigID)
					pbConfigTables.Properties("Title").InitializeValues(objConfigTables.Title)
					pbConfigTables.Properties("Name").InitializeValues(objConfigTables.Name)
					pbConfigTables.Properties("Translated").InitializeValues(objConfigTables.Translated)
					pbConfigTables.Properties("Logging").InitializeValues(objConfigTables.Logging)
					pbConfigTables.Properties("Release").InitializeValues(objConfigTables.Release)
					pbConfigTables.Properties("LastUpdated").InitializeValues(objConfigTables.LastUpdated)
					pbConfigTables.Properties("tblVersion").InitializeValues(objConfigTables.tblVersion)
					pbConfigTables.Properties("Description").InitializeValues(objConfigTables.Description)
					pbConfigTables.Properties("textImage").InitializeValues(objConfigTables.textImage)
					pbConfigTables.Properties("fileGroup").InitializeValues(objConfigTables.fileGroup)
					pbConfigTables.Properties("Clone").InitializeValues(objConfigTables.Clone)
                End If
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                pbConfigTables = Nothing
            End Try
            Return pbConfigTables
        End Function

		''' <summary>
		''' Fills a bag from row RowIndex of table TableIndex, passing the raw cell values,
		''' including any DBNull, straight to InitializeValues. With a Nothing DataSet it returns a
		''' bag that has specs but no values. That bag also uses default options, because
		''' DefaultProperty and DisplayProperty are not passed on in that case.
		''' </summary>
		Public Function ToPropertyBag(ByRef dsConfigTables As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Dim drView As DataRowView
            Dim bRet As Boolean = True
            Dim pbConfigTables As beldaVan.Core.Support.PropertyBag
            If dsConfigTables Is Nothing Then Return CreatePropertyBag(pbConfigTables)
            Try
                If CreatePropertyBag(pbConfigTables, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim dvConfigTables As New DataView(dsConfigTables.Tables(TableIndex))
                ' A row index past the end still returns the bag, only without values. With 3
                ' rows, RowIndex 3 fails 3 > 3 and the specs stay uninitialised.
                If dvConfigTables.Count > RowIndex Then
                    drView = dvConfigTables(RowIndex)
                    pbConfigTables.Properties("IDConfigTables").InitializeValues(drView.Item("IDConfigTables"))
					pbConfigTables.Properties("ConfigID").InitializeValues(drView.Item("ConfigID"))
					pbConfigTables.Properties("Title").InitializeValues(drView.Item("Title"))
					pbConfigTables.Properties("Name").InitializeValues(drView.Item("Name"))
					pbConfigTables.Properties("Translated").InitializeValues(drView.Item("Translated"))
					pbConfigTables.Properties("Logging").InitializeValues(drView.Item("Logging"))
					pbConfigTables.Properties("Release").InitializeValues(drView.Item("Release"))
					pbConfigTables.Properties("LastUpdated").InitializeValues(drView.Item("LastUpdated"))
					pbConfigTables.Properties("tblVersion").InitializeValues(drView.Item("tblVersion"))
					pbConfigTables.Properties("Description").InitializeValues(drView.Item("Description"))
					pbConfigTables.Properties("textImage").InitializeValues(drView.Item("textImage"))
					pbConfigTables.Properties("fileGroup").InitializeValues(drView.Item("fileGroup"))
					pbConfigTables.Properties("Clone").InitializeValues(drView.Item("Clone"))
                End If
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
               	pbConfigTables = Nothing 
            End Try
            Return pbConfigTables
        End Function

		''' <summary>
		''' Same row-to-bag copy as the DataSet overload of ToPropertyBag, except the bag comes from
		''' CreatePreviewBag with IsReadOnly True, so the whole bag is read-only. The
		''' Nothing-DataSet shortcut still calls CreatePropertyBag, so that bag is not marked
		''' read-only.
		''' </summary>
		Public Function ToPreviewBag(ByRef dsConfigTables As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag 
            Dim drView As DataRowView
            Dim bRet As Boolean = True
            Dim pbConfigTables As beldaVan.Core.Support.PropertyBag
            If dsConfigTables Is Nothing Then Return CreatePropertyBag(pbConfigTables)
            Try
                If CreatePreviewBag(pbConfigTables, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim dvConfigTables As New DataView(dsConfigTables.Tables(TableIndex))
                ' Same out-of-range rule as ToPropertyBag: a RowIndex at or past the row count
                ' gives a read-only bag with no values.
                If dvConfigTables.Count > RowIndex Then
                    drView = dvConfigTables(RowIndex)
                    pbConfigTables.Properties("IDConfigTables").InitializeValues(drView.Item("IDConfigTables"))
					pbConfigTables.Properties("ConfigID").InitializeValues(drView.Item("ConfigID"))
					pbConfigTables.Properties("Title").InitializeValues(drView.Item("Title"))
					pbConfigTables.Properties("Name").InitializeValues(drView.Item("Name"))
					pbConfigTables.Properties("Translated").InitializeValues(drView.Item("Translated"))
					pbConfigTables.Properties("Logging").InitializeValues(drView.Item("Logging"))
					pbConfigTables.Properties("Release").InitializeValues(drView.Item("Release"))
					pbConfigTables.Properties("LastUpdated").InitializeValues(drView.Item("LastUpdated"))
					pbConfigTables.Properties("tblVersion").InitializeValues(drView.Item("tblVersion"))
					pbConfigTables.Properties("Description").InitializeValues(drView.Item("Description"))
					pbConfigTables.Properties("textImage").InitializeValues(drView.Item("textImage"))
					pbConfigTables.Properties("fileGroup").InitializeValues(drView.Item("fileGroup"))
					pbConfigTables.Properties("Clone").InitializeValues(drView.Item("Clone"))
                End If
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
               	pbConfigTables = Nothing 
            End Try
            Return pbConfigTables
        End Function


		''' <summary>
		''' Builds one read-only preview bag per row of table TableIndex and returns them in a
		''' Hashtable keyed by the bag, with the row's label as the value. A Nothing DataSet gives
		''' an empty table. An exception while filling also gives an empty table and discards bags
		''' already added. A bag that cannot be created makes the method return Nothing instead.
		''' </summary>
		Public Function ToPreviewBags(ByRef dsConfigTables As DataSet, Optional aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As Hashtable 
            Dim hBags As New Hashtable()
            Dim drView As DataRowView
            Dim pbConfigTables As beldaVan.Core.Support.PropertyBag
            If dsConfigTables Is Nothing Then Return hBags
            Try
                Dim dvConfigTables As New DataView(dsConfigTables.Tables(TableIndex))
                For Each drView In dvConfigTables
                    ' CreatePreviewBag assigns a new bag on each pass, so each row's values go
                    ' into a separate bag instead of overwriting the previous row's.
                    If CreatePreviewBag(pbConfigTables, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    pbConfigTables.Properties("IDConfigTables").InitializeValues(drView.Item("IDConfigTables"))
					pbConfigTables.Properties("ConfigID").InitializeValues(drView.Item("ConfigID"))
					pbConfigTables.Properties("Title").InitializeValues(drView.Item("Title"))
					pbConfigTables.Properties("Name").InitializeValues(drView.Item("Name"))
					pbConfigTables.Properties("Translated").InitializeValues(drView.Item("Translated"))
					pbConfigTables.Properties("Logging").InitializeValues(drView.Item("Logging"))
					pbConfigTables.Properties("Release").InitializeValues(drView.Item("Release"))
					pbConfigTables.Properties("LastUpdated").InitializeValues(drView.Item("LastUpdated"))
					pbConfigTables.Properties("tblVersion").InitializeValues(drView.Item("tblVersion"))
					pbConfigTables.Properties("Description").InitializeValues(drView.Item("Description"))
					pbConfigTables.Properties("textImage").InitializeValues(drView.Item("textImage"))
					pbConfigTables.Properties("fileGroup").InitializeValues(drView.Item("fileGroup"))
					pbConfigTables.Properties("Clone").InitializeValues(drView.Item("Clone"))
                    ' The label lookup uses the ID as a string. A row with IDConfigTables 7 is
                    ' looked up under "7" in aHash, and when found, that entry's value becomes the
                    ' label. Otherwise, or when aHash is Nothing, the row's Title is used.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(drView.Item("IDConfigTables"), String)) Then
                        hBags.Add(pbConfigTables, aHash(CType(drView.Item("IDConfigTables"), String)).value)
                    Else
                        hBags.Add(pbConfigTables, drView.Item("Title"))
                    End If
                Next drView
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                hBags = New Hashtable()
            End Try
            Return hBags
        End Function


		''' <summary>
		''' Copies a bag's values back. With no target and CreateIfNothing False, it writes this
		''' instance's fields directly, with no notifications. Given a target, or with
		''' CreateIfNothing True, which creates one and returns it through the ByRef argument, it
		''' assigns through the target's setters, so each differing value raises PropertyChange, may
		''' be cancelled, and marks that object dirty.
		''' </summary>
		Public Function FromPropertyBag(ByRef pbConfigTables As beldaVan.Core.Support.PropertyBag, Optional ByRef objConfigTables As ConfigTables = Nothing, Optional CreateIfNothing As Boolean = False ) As Boolean
            Dim bRet As Boolean = True
            If pbConfigTables Is Nothing Then Return False
            Try
                ' And evaluates both operands, which is harmless since both are plain Boolean
                ' tests. With CreateIfNothing True, a target that was passed in is kept, not
                ' replaced.
                If CreateIfNothing And objConfigTables Is Nothing Then objConfigTables = New ConfigTables()
                If objConfigTables Is Nothing Then
					_IDConfigTables = CType(pbConfigTables.Properties("IDConfigTables").Value, Integer)
					' ConfigID alone is read through RawValue.ToInt32; every other field is cast
					' from Value.
					_ConfigID = CType(pbConfigTables.Properties("ConfigID").RawValue.ToInt32(), Integer)
					_Title = CType(pbConfigTables.Properties("Title").Value, String)
					_Name = CType(pbConfigTables.Properties("Name").Value, String)
					_Translated = CType(pbConfigTables.Properties("Translated").Value, Integer)
					_Logging = CType(pbConfigTables.Properties("Logging").Value, Integer)
					_Release = CType(pbConfigTables.Properties("Release").Value, Integer)
					_LastUpdated = CType(pbConfigTables.Properties("LastUpdated").Value, DateTime)
					_tblVersion = CType(pbConfigTables.Properties("tblVersion").Value, Integer)
					_Description = CType(pbConfigTables.Properties("Description").Value, String)
					_textImage = CType(pbConfigTables.Properties("textImage").Value, Boolean)
					_fileGroup = CType(pbConfigTables.Properties("fileGroup").Value, String)
					_Clone = CType(pbConfigTables.Properties("Clone").Value, Integer)
                Else
					' IDConfigTables goes through the ID setter, so the key change is announced
					' under IDConfigTables. If that change is cancelled, the object keeps its old
					' key while the remaining fields are still applied.
					objConfigTables.IDConfigTables = CType(pbConfigTables.Properties("IDConfigTables").Value, Integer)
					objConfigTables.ConfigID = CType(pbConfigTables.Properties("ConfigID").RawValue.ToInt32(), Integer)
					objConfigTables.Title = CType(pbConfigTables.Properties("Title").Value, String)
					objConfigTables.Name = CType(pbConfigTables.Properties("Name").Value, String)
					objConfigTables.Translated = CType(pbConfigTables.Properties("Translated").Value, Integer)
					objConfigTables.Logging = CType(pbConfigTables.Properties("Logging").Value, Integer)
					objConfigTables.Release = CType(pbConfigTables.Properties("Release").Value, Integer)
					objConfigTables.LastUpdated = CType(pbConfigTables.Properties("LastUpdated").Value, DateTime)
					objConfigTables.tblVersion = CType(pbConfigTables.Properties("tblVersion").Value, Integer)
					objConfigTables.Description = CType(pbConfigTables.Properties("Description").Value, String)
					objConfigTables.textImage = CType(pbConfigTables.Properties("textImage").Value, Boolean)
					objConfigTables.fileGroup = CType(pbConfigTables.Properties("fileGroup").Value, String)
					objConfigTables.Clone = CType(pbConfigTables.Properties("Clone").Value, Integer)
                End If
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                bRet = False
            End Try
            Return bRet
        End Function

        ''' <summary>
        ''' Creates a new bag into the ByRef argument and also returns it, adding one spec per field
        ''' in the order listed. Captions, categories and descriptions come from the definitions
        ''' registered in LoadProperties, so every key used here must have been added there. Title,
        ''' Name and fileGroup use text specs, while Description uses an HTML spec. On failure the
        ''' argument is set to Nothing and Nothing is returned.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag 
            Dim psProperty As beldaVan.Core.Support.PropertySpec
            Try
                pbBag = New beldaVan.Core.Support.PropertyBag()
				psProperty = New beldaVan.Core.Support.PropertySpec("IDConfigTables", Properties("IDConfigTables").Title, GetType(Integer), Properties("IDConfigTables").Category, Properties("IDConfigTables").Description)
                ' Only the key spec is marked read-only here; no other spec in this method gets
                ' that flag.
                psProperty.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    ' A Nothing argument makes the key the default property. An empty string is
                    ' not Nothing, so "" is stored as given.
                    pbBag.DefaultProperty = "IDConfigTables"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertySpec("ConfigID", Properties("ConfigID").Title, GetType(System.Int32), Properties("ConfigID").Category, Properties("ConfigID").Description)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(System.String), Properties("Title").Category, Properties("Title").Description, True)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertyTextSpec("Name", Properties("Name").Title, GetType(System.String), Properties("Name").Category, Properties("Name").Description, True)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertySpec("Translated", Properties("Translated").Title, GetType(System.Int32), Properties("Translated").Category, Properties("Translated").Description)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertySpec("Logging", Properties("Logging").Title, GetType(System.Int32), Properties("Logging").Category, Properties("Logging").Description)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertySpec("tblVersion", Properties("tblVersion").Title, GetType(System.Int32), Properties("tblVersion").Category, Properties("tblVersion").Description)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertyHTMLSpec("Description", Properties("Description").Title, GetType(System.String), Properties("Description").Category, Properties("Description").Description, True)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertySpec("textImage", Properties("textImage").Title, GetType(System.Boolean), Properties("textImage").Category, Properties("textImage").Description)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertyTextSpec("fileGroup", Properties("fileGroup").Title, GetType(System.String), Properties("fileGroup").Category, Properties("fileGroup").Description, True)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertySpec("Clone", Properties("Clone").Title, GetType(System.Int32), Properties("Clone").Category, Properties("Clone").Description)
				pbBag.Properties.Add(psProperty)
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Builds the same spec list as CreatePropertyBag, in the same order and with the same spec
        ''' kinds, then sets IsReadOnly on the whole bag (True by default). A field added to one of
        ''' the two methods has to be added to the other as well, so editable and preview bags stay
        ''' alike.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional IsReadOnly As Boolean = True, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag 
            Dim psProperty As beldaVan.Core.Support.PropertySpec
            Try
                pbBag = New beldaVan.Core.Support.PropertyBag()
				psProperty = New beldaVan.Core.Support.PropertySpec("IDConfigTables", Properties("IDConfigTables").Title, GetType(Integer), Properties("IDConfigTables").Category, Properties("IDConfigTables").Description)
                psProperty.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDConfigTables"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertySpec("ConfigID", Properties("ConfigID").Title, GetType(System.Int32), Properties("ConfigID").Category, Properties("ConfigID").Description)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(System.String), Properties("Title").Category, Properties("Title").Description, True)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertyTextSpec("Name", Properties("Name").Title, GetType(System.String), Properties("Name").Category, Properties("Name").Description, True)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertySpec("Translated", Properties("Translated").Title, GetType(System.Int32), Properties("Translated").Category, Properties("Translated").Description)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertySpec("Logging", Properties("Logging").Title, GetType(System.Int32), Properties("Logging").Category, Properties("Logging").Description)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertySpec("tblVersion", Properties("tblVersion").Title, GetType(System.Int32), Properties("tblVersion").Category, Properties("tblVersion").Description)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertyHTMLSpec("Description", Properties("Description").Title, GetType(System.String), Properties("Description").Category, Properties("Description").Description, True)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertySpec("textImage", Properties("textImage").Title, GetType(System.Boolean), Properties("textImage").Category, Properties("textImage").Description)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertyTextSpec("fileGroup", Properties("fileGroup").Title, GetType(System.String), Properties("fileGroup").Category, Properties("fileGroup").Description, True)
				pbBag.Properties.Add(psProperty)
				psProperty = New beldaVan.Core.Support.PropertySpec("Clone", Properties("Clone").Title, GetType(System.Int32), Properties("Clone").Category, Properties("Clone").Description)
				pbBag.Properties.Add(psProperty)
                ' The bag-wide flag is set last, after every spec is in place.
                pbBag.IsReadOnly = IsReadOnly
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

		''' <summary>
		''' Registers a definition for each field under its field name; CreatePropertyBag and
		''' CreatePreviewBag read their captions from these entries. Only Title, Release,
		''' LastUpdated and Description get a caption, description and category; the rest are
		''' registered by name alone. Release is captioned Status.
		''' </summary>
		Protected Overrides Sub LoadProperties()
			Properties.Add("IDConfigTables", New beldaVan.Core.Support.PropertyDefinition("IDConfigTables"))
			Properties.Add("ConfigID", New beldaVan.Core.Support.PropertyDefinition("ConfigID"))
			Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title", "Title", "The title of the item", "General Information"))
			Properties.Add("Name", New beldaVan.Core.Support.PropertyDefinition("Name"))
			Properties.Add("Translated", New beldaVan.Core.Support.PropertyDefinition("Translated"))
			Properties.Add("Logging", New beldaVan.Core.Support.PropertyDefinition("Logging"))
			Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
			Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
			Properties.Add("tblVersion", New beldaVan.Core.Support.PropertyDefinition("tblVersion"))
			Properties.Add("Description", New beldaVan.Core.Support.PropertyDefinition("Description", "Description", "The description to be displayed for certain lists", "Display Information"))
			Properties.Add("textImage", New beldaVan.Core.Support.PropertyDefinition("textImage"))
			Properties.Add("fileGroup", New beldaVan.Core.Support.PropertyDefinition("fileGroup"))
			Properties.Add("Clone", New beldaVan.Core.Support.PropertyDefinition("Clone"))
		End Sub

        #End Region

		''' <summary>
		''' The record reports TypeCode.Object. Every conversion below except ToDateTime converts
		''' the key IDConfigTables, and none of them uses the format provider.
		''' </summary>
		Public Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
			Return TypeCode.Object
		End Function

		''' <summary>
		''' True only for a positive key: ID 3 gives True, while 0 and any negative ID give False.
		''' </summary>
		Public Function ToBoolean(provider As System.IFormatProvider) As Boolean Implements IConvertible.ToBoolean
			If Me._IDConfigTables > 0 Then Return True Else Return False
		End Function

		''' <summary>
		''' CByte accepts 0 to 255; an ID such as 300 or -1 throws OverflowException.
		''' </summary>
		Public Function ToByte(provider As System.IFormatProvider) As Byte Implements IConvertible.ToByte
			Return CByte(Me._IDConfigTables)
		End Function

		''' <summary>
		''' The key is taken as a UTF-16 code unit, so any ID below 0 or above 65535 throws
		''' OverflowException.
		''' </summary>
		Public Function ToChar(provider As System.IFormatProvider) As Char Implements IConvertible.ToChar
			Return System.Convert.ToChar(Me._IDConfigTables)
		End Function

		''' <summary>
		''' The only conversion not based on the key: it returns LastUpdated as stored.
		''' </summary>
		Public Function ToDateTime(provider As System.IFormatProvider) As DateTime Implements IConvertible.ToDateTime
			Return Me._LastUpdated
		End Function

		Public Function ToDecimal(provider As System.IFormatProvider) As Decimal Implements IConvertible.ToDecimal
			Return CDec(Me._IDConfigTables)
		End Function

		Public Function ToDouble(provider As System.IFormatProvider) As Double Implements IConvertible.ToDouble
			Return CDbl(Me._IDConfigTables)
		End Function

		''' <summary>
		''' Valid for IDs from -32768 to 32767; a larger one such as 40000 throws OverflowException.
		''' </summary>
		Public Function ToInt16(provider As System.IFormatProvider) As Short Implements IConvertible.ToInt16
			Return CShort(Me._IDConfigTables)
		End Function

		''' <summary>
		''' Returns the key unchanged, the lossless integer view of the record.
		''' </summary>
		Public Function ToInt32(provider As System.IFormatProvider) As Integer Implements IConvertible.ToInt32
			Return Me._IDConfigTables
		End Function

		Public Function ToInt64(provider As System.IFormatProvider) As Long Implements IConvertible.ToInt64
			Return CLng(Me._IDConfigTables)
		End Function

		''' <summary>
		''' Valid for -128 to 127 only, so ID 200 throws OverflowException.
		''' </summary>
		Public Function ToSByte(provider As System.IFormatProvider) As SByte Implements IConvertible.ToSByte
			Return CSByte(Me._IDConfigTables)
		End Function

		''' <summary>
		''' Single holds integers exactly only up to 16777216 in magnitude, so ID 16777217 comes
		''' back as 16777216.
		''' </summary>
		Public Function ToSingle(provider As System.IFormatProvider) As Single Implements IConvertible.ToSingle
			Return CSng(Me._IDConfigTables)
		End Function

		''' <summary>
		''' Returns the key's digits, the same result as the parameterless ToString; the provider is
		''' ignored.
		''' </summary>
		Public Overloads Function ToString(provider As System.IFormatProvider) As String Implements IConvertible.ToString
			Return CStr(Me._IDConfigTables)
		End Function

		''' <summary>
		''' Passes the key to Convert.ChangeType with no provider. A String target gives "42" for ID
		''' 42, while a DateTime target throws InvalidCastException, even though ToDateTime itself
		''' returns LastUpdated.
		''' </summary>
		Public Function ToType(conversionType As System.Type, provider As System.IFormatProvider) As Object Implements IConvertible.ToType
			Return System.Convert.ChangeType(Me._IDConfigTables, conversionType)
		End Function

		''' <summary>
		''' Negative IDs and IDs above 65535 throw OverflowException.
		''' </summary>
		Public Function ToUInt16(provider As System.IFormatProvider) As UInt16 Implements IConvertible.ToUInt16
			Return CUShort(Me._IDConfigTables)
		End Function

		''' <summary>
		''' Any negative ID throws OverflowException; every non-negative Integer fits.
		''' </summary>
		Public Function ToUInt32(provider As System.IFormatProvider) As UInt32 Implements IConvertible.ToUInt32
			Return CUInt(Me._IDConfigTables)
		End Function

		''' <summary>
		''' Same rule as ToUInt32: only negative IDs fail, since UInt64 covers the whole
		''' non-negative Integer range.
		''' </summary>
		Public Function ToUInt64(provider As System.IFormatProvider) As UInt64 Implements IConvertible.ToUInt64
			Return CULng(Me._IDConfigTables)
		End Function

	End Class
End Namespace
