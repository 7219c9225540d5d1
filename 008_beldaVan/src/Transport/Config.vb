Imports beldaVan.Core.Support
Imports beldaVan.Cache
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport
	''' <summary>
	''' Serializable. For XML, each public property marked XmlAttribute is written as an attribute
	''' of a Config element.
	''' </summary>
	<Serializable(), System.Xml.Serialization.XmlRoot("Config")> _
	Public Class Config
		Inherits Base
		Implements IConvertible

#Region "Private Variables"
		Private _IDConfig As Integer = 0
		Private _Title As String = ""
		Private _Name As String = ""
		Private _PortalID As Integer = 0
		Private _Release As Integer = 0
		''' <summary>
		''' Defaults to the local time when the object is created. A loaded or filled object takes
		''' the stored value instead.
		''' </summary>
		Private _LastUpdated As Date = Now
		Private _Description As String = ""
		Private _MasterConfigID As Integer = 0
		Private _qpGUID As String = ""
		Private _cMajor As Integer = 0
		Private _cMinor As Integer = 0
		Private _cRev As Integer = 0

		''' <summary>
		''' Always marks the object valid, because no rule is checked. Every constructor, Fill and
		''' each accepted setter call it.
		''' </summary>
		Public Overrides Sub Validate()
			' VALIDATION
			'	Set Valid = True if no Validation Issues. 
			_Valid = True
		End Sub
#End Region

#Region "Constructors"
		''' <summary>
		''' Creates a Config object setting all base properties to the defaults
		''' </summary>
		''' <remarks>None</remarks>
		Public Sub New()
			MyBase.New("Config")
			Validate()
		End Sub

		''' <summary>
		''' Creates a Config object with the specified cache and sets all base properties to the defaults
		''' </summary>
		''' <param name="aCache">Variable of the type beldaVan.Cache.CacheManager to be used as the cache for the base object</param>
		''' <remarks>None</remarks>
		Public Sub New(ByRef aCache As CacheManager)
			MyBase.New("Config")
			' The cache is set after the base constructor has run and before Validate.
			Me.Cache = aCache
			Validate()
		End Sub

		''' <summary>
		''' Creates a Config object and initializes it's properties using the passed varibales 
		''' </summary>
		''' <param name="IDConfig">Integer containing the value that the IDConfig property of the object is to be initialized to</param>
		''' <param name="Title">String containing the value that the Title property of the object is to be initialized to</param>
		''' <param name="Name">String containing the value that the Name property of the object is to be initialized to</param>
		''' <param name="PortalID">Integer containing the value that the PortalID property of the object is to be initialized to</param>
		''' <param name="Release">Integer containing the value that the Release property of the object is to be initialized to</param>
		''' <param name="LastUpdated">DateTime containing the value that the LastUpdated property of the object is to be initialized to</param>
		''' <param name="Description">String containing the value that the Description property of the object is to be initialized to</param>
		''' <param name="MasterConfigID">Integer containing the value that the MasterConfigID property of the object is to be initialized to</param>
		''' <param name="qpGUID">String containing the value that the qpGUID property of the object is to be initialized to</param>
		''' <param name="cMajor">Integer containing the value that the cMajor property of the object is to be initialized to</param>
		''' <param name="cMinor">Integer containing the value that the cMinor property of the object is to be initialized to</param>
		''' <param name="cRev">Integer containing the value that the cRev property of the object is to be initialized to</param>
		''' <remarks>None</remarks>
		Public Sub New(ByVal IDConfig As Integer, ByVal Title As String, ByVal Name As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal Description As String, ByVal MasterConfigID As Integer, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer)
			' Fields are assigned directly rather than through the property setters, so no change
			' events are raised and the object is not marked dirty.
			MyBase.New("Config")
			_IDConfig = IDConfig
			_Title = Title
			_Name = Name
			_PortalID = PortalID
			_Release = Release
			_LastUpdated = LastUpdated
			_Description = Description
			_MasterConfigID = MasterConfigID
			_qpGUID = qpGUID
			_cMajor = cMajor
			_cMinor = cMinor
			_cRev = cRev
			Validate()
		End Sub
#End Region

#Region "Filling Method"
		''' <summary>
		''' Method used to initialize the properties of a Config object
		''' </summary>
		''' <param name="IDConfig">Integer containing the value that the IDConfig property of the object is to be initialized to</param>
		''' <param name="Title">String containing the value that the Title property of the object is to be initialized to</param>
		''' <param name="Name">String containing the value that the Name property of the object is to be initialized to</param>
		''' <param name="PortalID">Integer containing the value that the PortalID property of the object is to be initialized to</param>
		''' <param name="Release">Integer containing the value that the Release property of the object is to be initialized to</param>
		''' <param name="LastUpdated">DateTime containing the value that the LastUpdated property of the object is to be initialized to</param>
		''' <param name="Description">String containing the value that the Description property of the object is to be initialized to</param>
		''' <param name="MasterConfigID">Integer containing the value that the MasterConfigID property of the object is to be initialized to</param>
		''' <param name="qpGUID">String containing the value that the qpGUID property of the object is to be initialized to</param>
		''' <param name="cMajor">Integer containing the value that the cMajor property of the object is to be initialized to</param>
		''' <param name="cMinor">Integer containing the value that the cMinor property of the object is to be initialized to</param>
		''' <param name="cRev">Integer containing the value that the cRev property of the object is to be initialized to</param>
		''' <remarks>None</remarks>
		Public Sub Fill(ByVal IDConfig As Integer, ByVal Title As String, ByVal Name As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal Description As String, ByVal MasterConfigID As Integer, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer)
			' Like the constructor, this sets fields directly, with no change events and no change
			' to the dirty flag, so a filled object does not appear edited unless it already was.
			_IDConfig = IDConfig
			_Title = Title
			_Name = Name
			_PortalID = PortalID
			_Release = Release
			_LastUpdated = LastUpdated
			_Description = Description
			_MasterConfigID = MasterConfigID
			_qpGUID = qpGUID
			_cMajor = cMajor
			_cMinor = cMinor
			_cRev = cRev
			Validate()
		End Sub
#End Region

#Region "Overrided from System.Object"
		''' <summary>
		''' Returns the value of the object's IDConfig property converted to a String
		''' </summary>
		''' <returns>String containing the value of the object's IDConfig property</returns>
		''' <remarks>None</remarks>
		Public Overloads Function ToString() As String
			' Returns only the key; an IDConfig of 42 gives "42".
			Return _IDConfig.ToString
		End Function

		''' <summary>
		''' Returns True if the IDConfig property of the object under evaluation is equal to those of the current instance of the class, False otherwise
		''' </summary>
		''' <param name="obj">The object under evaluation</param>
		''' <returns>Boolean whether two objects are equivalent based on their key fields.</returns>
		''' <remarks>None</remarks>
		Public Overrides Function Equals(obj As Object) As Boolean
			' The runtime types must match exactly, so an instance of a class derived from Config
			' never equals a plain Config. Only IDConfig is compared, so two new objects that both
			' have ID 0 are equal whatever their other fields hold.
			If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then Return False
			Return CType(obj, Config).IDConfig = IDConfig
		End Function

#End Region

#Region "Properties"
		''' <summary>
		''' Hidden from XML and from property browsers. The same value is serialized and shown
		''' through IDConfig.
		''' </summary>
		<Xml.Serialization.XmlIgnore()> _
				<System.ComponentModel.BrowsableAttribute(False)> _
		Public Overrides Property ID() As Integer
			Get
				Return _IDConfig
			End Get
			Set(ByVal Value As Integer)
				' Setting the value it already holds does nothing: no change event, no dirty flag,
				' no validation. If Cancel is still False after PropertyChange, the new value is
				' stored, the object is marked dirty and Validate runs. If Cancel comes back True,
				' everything is left as it was.
				If Not Value = _IDConfig Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "IDConfig", Value, _IDConfig, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_IDConfig = Value
						Validate()
					End If
				End If

			End Set
		End Property

        <Xml.Serialization.XmlAttribute("IDConfig"), System.ComponentModel.DescriptionAttribute("The unique id assigned to the record")> _
        Public Property IDConfig() As Integer
            Get
                Return _IDConfig
            End Get
            Set(ByVal Value As Integer)
                ' Goes through ID, so the key has one change path and the change is reported under
                ' the name "IDConfig".
                ID = Value
            End Set
        End Property

        <Xml.Serialization.XmlAttribute("Title"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                ' Under VB string comparison Nothing equals "", so switching between the two
                ' counts as no change and leaves the object clean.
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

        <Xml.Serialization.XmlAttribute("Name"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal Value As String)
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

        <Xml.Serialization.XmlAttribute("PortalID"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _PortalID Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "PortalID", Value, _PortalID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _PortalID = Value
                        Validate()
                    End If
                End If

            End Set
        End Property

        <Xml.Serialization.XmlAttribute("Release"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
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

        <Xml.Serialization.XmlAttribute("LastUpdated"), System.ComponentModel.DescriptionAttribute("The last time the record was updated")> _
        Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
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

        <Xml.Serialization.XmlAttribute("Description"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property Description() As String
            Get
                Return _Description
            End Get
            Set(ByVal Value As String)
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

        <Xml.Serialization.XmlAttribute("MasterConfigID"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property MasterConfigID() As Integer
            Get
                Return _MasterConfigID
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _MasterConfigID Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "MasterConfigID", Value, _MasterConfigID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _MasterConfigID = Value
                        Validate()
                    End If
                End If

            End Set
        End Property

        <Xml.Serialization.XmlAttribute("qpGUID"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property qpGUID() As String
            Get
                Return _qpGUID
            End Get
            Set(ByVal Value As String)
                If Not Value = _qpGUID Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "qpGUID", Value, _qpGUID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _qpGUID = Value
                        Validate()
                    End If
                End If

            End Set
        End Property

        <Xml.Serialization.XmlAttribute("cMajor"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property cMajor() As Integer
            Get
                Return _cMajor
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _cMajor Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "cMajor", Value, _cMajor, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _cMajor = Value
                        Validate()
                    End If
                End If

            End Set
        End Property

        <Xml.Serialization.XmlAttribute("cMinor"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property cMinor() As Integer
            Get
                Return _cMinor
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _cMinor Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "cMinor", Value, _cMinor, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _cMinor = Value
                        Validate()
                    End If
                End If

            End Set
        End Property

        <Xml.Serialization.XmlAttribute("cRev"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property cRev() As Integer
            Get
                Return _cRev
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _cRev Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "cRev", Value, _cRev, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _cRev = Value
                        Validate()
                    End If
                End If

            End Set
        End Property

#End Region

#Region "ToDataSet"
        ''' <summary>
        ''' Method used to retrieve the data in Config object in a DataSet object--if no objects are passed then a dataset object is created on the fly, else the passed array of Config objects is used to populate the relevant dataset object
        ''' </summary>
        ''' <param name="objConfig">(Optional)Array of Config objects</param>
        ''' <returns>DataSet containing the current object's properties if no object is passed, else returns the passed objects with their properties stored in a DataSet object</returns>
        ''' <remarks>None</remarks>
        Public Function ToDataSet(Optional ByRef objConfig() As Config = Nothing) As DataSet
            Try
                Dim ds As DataSet
                ' When CreateDataset fails and the error is not thrown, it returns False, and the
                ' method falls through to return Nothing.
                If Me.CreateDataset(ds) Then
                    If objConfig Is Nothing Then
                        Dim row As DataRow = ds.Tables("Config").NewRow
                        row("IDConfig") = _IDConfig
                        row("Title") = _Title
                        row("Name") = _Name
                        row("PortalID") = _PortalID
                        row("Release") = _Release
                        row("LastUpdated") = _LastUpdated
                        row("Description") = _Description
                        row("MasterConfigID") = _MasterConfigID
                        row("qpGUID") = _qpGUID
                        row("cMajor") = _cMajor
                        row("cMinor") = _cMinor
                        row("cRev") = _cRev
                        ' The row goes into the single "Config" table built by CreateDataset.
                        ds.Tables("Config").Rows.Add(row)
                    Else
                        ' The loop variable shares the class name and hides it inside the loop.
                        ' IDConfig is the primary key of the table, so two objects with the same
                        ' ID make Rows.Add throw. A Nothing element throws as well. Both end in
                        ' the Catch, and if control comes back from there the method returns
                        ' Nothing. An empty array gives a DataSet with an empty Config table.
                        For Each Config As Config In objConfig
                            Dim row As DataRow = ds.Tables("Config").NewRow
                            row("IDConfig") = Config.ID
                            row("Title") = Config.Title
                            row("Name") = Config.Name
                            row("PortalID") = Config.PortalID
                            row("Release") = Config.Release
                            row("LastUpdated") = Config.LastUpdated
                            row("Description") = Config.Description
                            row("MasterConfigID") = Config.MasterConfigID
                            row("qpGUID") = Config.qpGUID
                            row("cMajor") = Config.cMajor
                            row("cMinor") = Config.cMinor
                            row("cRev") = Config.cRev
                            ds.Tables("Config").Rows.Add(row)
                        Next
                    End If
                    Return ds
                End If
            Catch ex As Exception
                ' With ThrowErrors set, the error goes to RaiseError. Otherwise it is published
                ' through the Exception Management block and the caller sees only the failure
                ' result. The same pattern is used in every Catch in this class.
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
            End Try
            ' Reached when the DataSet could not be built or an exception was handled.
            Return Nothing
        End Function
#End Region

#Region "FromDataSet"
        ''' <summary>
        ''' Method used to populated Config objects from a DataSet--if no destination object(s) are passed then the properties of the current Config object are populated from the first row of the designated DataTable
        ''' </summary>
        ''' <param name="dsConfig">The DataSet wherein the data is contained</param>
        ''' <param name="objConfig">(Optional)Array of Config objects to be populated </param>
        ''' <param name="TableIndex">(Optional)Table index pointing to the desired DataTable containing the relevant information (default is first [index 0] table)</param>
        ''' <returns>Boolean depicting whether operation was successful (even if no rows are found)</returns>
        ''' <remarks>None</remarks>
        Public Function FromDataSet(ByRef dsConfig As DataSet, Optional ByRef objConfig() As Config = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            ' A Nothing DataSet returns False at once and leaves the caller's array untouched.
            If dsConfig Is Nothing Then
                Return False
            Else
                Dim Result As Boolean = True
                Try
                    ' A DataView built this way shows current rows only, so rows marked deleted in
                    ' the table are skipped and not counted. A TableIndex past the last table
                    ' throws and is handled in the Catch, which gives False.
                    Dim vwConfig As New DataView(dsConfig.Tables(TableIndex))
                    ' An empty view returns False and sets the caller's array to Nothing, even
                    ' when one was passed in.
                    If vwConfig.Count > 0 Then
                        Dim i As New Integer
                        i = 0

                        If objConfig Is Nothing Then
                            Dim row As DataRowView
                            ' Only the first row of the view is read. The fields are set directly,
                            ' so no change event is raised, the dirty flag keeps its old value and
                            ' Validate is not called. A DBNull in any column makes CType throw.
                            ' That is handled below and the method returns False, but fields
                            ' assigned before the failing column keep their new values.
                            row = vwConfig.Item(0)
                            _IDConfig = CType(row("IDConfig"), Integer)
                            _Title = CType(row("Title"), String)
                            _Name = CType(row("Name"), String)
                            _PortalID = CType(row("PortalID"), Integer)
                            _Release = CType(row("Release"), Integer)
                            _LastUpdated = CType(row("LastUpdated"), Date)
                            _Description = CType(row("Description"), String)
                            _MasterConfigID = CType(row("MasterConfigID"), Integer)
                            _qpGUID = CType(row("qpGUID"), String)
                            _cMajor = CType(row("cMajor"), Integer)
                            _cMinor = CType(row("cMinor"), Integer)
                            _cRev = CType(row("cRev"), Integer)
                        Else
                            ' The caller's array is replaced, not reused. With three rows it
                            ' becomes a new array with upper bound 2, and any objects it held
                            ' before are dropped.
                            ReDim objConfig(vwConfig.Count - 1)

                            Dim row As DataRowView
                            For Each row In vwConfig
                                ' Each element is a new Config made with the parameterless
                                ' constructor, so it has no cache assigned. Fill then sets its
                                ' values without raising change events or marking it dirty.
                                objConfig(i) = New Config
                                objConfig(i).Fill(CType(row("IDConfig"), Integer), CType(row("Title"), String), CType(row("Name"), String), CType(row("PortalID"), Integer), CType(row("Release"), Integer), CType(row("LastUpdated"), Date), CType(row("Description"), String), CType(row("MasterConfigID"), Integer), CType(row("qpGUID"), String), CType(row("cMajor"), Integer), CType(row("cMinor"), Integer), CType(row("cRev"), Integer))
                                i = i + 1
                            Next row
                        End If
                    Else
                        objConfig = Nothing
                        Result = False
                    End If

                Catch ex As Exception
                    If Me.ThrowErrors Then
                        Me.RaiseError(Me, ex)
                    Else
                        Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                    End If
                    Result = False
                End Try
                Return Result
            End If
        End Function
#End Region

#Region "CreateDataSet"
        ''' <summary>
        ''' Creates a DataSet object with the DataTable and appropriate DataColumn objects for the Config object.
        ''' </summary>
        ''' <param name="dsConfig">The DataSet that is to be populated</param>
        ''' <returns>Boolean depiciting success (True) or failure (False) of the operation</returns>
        ''' <remarks>None</remarks>
        Public Function CreateDataset(ByRef dsConfig As DataSet) As Boolean
            Dim Result As Boolean = True
            Dim col As DataColumn
            Dim tblConfig As DataTable

            Try
                ' The caller's DataSet variable is always replaced with a new one, whatever it
                ' held. If a column fails to add, the variable still points at the partly built
                ' set while the method returns False.
                dsConfig = New DataSet
                tblConfig = dsConfig.Tables.Add("Config")

                col = tblConfig.Columns.Add("IDConfig", GetType(Integer))

                tblConfig.Columns.Add("Title", GetType(String))

                tblConfig.Columns.Add("Name", GetType(String))

                tblConfig.Columns.Add("PortalID", GetType(Integer))

                tblConfig.Columns.Add("Release", GetType(Integer))

                tblConfig.Columns.Add("LastUpdated", GetType(Date))

                tblConfig.Columns.Add("Description", GetType(String))

                tblConfig.Columns.Add("MasterConfigID", GetType(Integer))

                tblConfig.Columns.Add("qpGUID", GetType(String))

                tblConfig.Columns.Add("cMajor", GetType(Integer))

                tblConfig.Columns.Add("cMinor", GetType(Integer))

                tblConfig.Columns.Add("cRev", GetType(Integer))


                ' IDConfig is the primary key, so every row must have a distinct, non-null ID.
                ' ToDataSet depends on this layout and these column names, and FromDataSet reads
                ' the same names from whichever table it is given.
                tblConfig.PrimaryKey = New DataColumn() {col}

            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Result = False
            End Try

            Return Result
        End Function
#End Region

#Region "ToPropertyBag"
        ''' <summary>
        ''' Method used to retrieve the data in Config object( or if none specified a new instance of a PropertyBag) in a PropertyBag object
        ''' </summary>
        ''' <param name="objConfig">(Optional)Config object</param>
        ''' <param name="DefaultProperty">(Optional)Property value to be hidden/shown in a property grid or entry field for "DefaultProperties" </param>
        ''' <param name="DisplayProperty">(Optional)Property value to be hidden/shown in a property grid or entry field for "DisplayProperties" </param>
        ''' <returns>PropertyBag containing the current object's properties if no object is passed, else returns the passed objects with their properties stored in a PropertyBag object</returns>
        ''' <remarks>None</remarks>
        Public Function ToPropertyBag(Optional ByRef objConfig As Config = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                ToPropertyBag = Nothing
                ' CreatePropertyBag fills ToPropertyBag by reference and returns Nothing on
                ' failure, so values are set only into a fully built bag. Every name used below
                ' must match a spec added there.
                If Me.CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                Else
                    ' Without an object the bag holds this instance's fields. With one, it reads
                    ' that object's public properties and this instance is not used.
                    If objConfig Is Nothing Then
                        ToPropertyBag.Properties("IDConfig").InitializeValues(_IDConfig)
                        ToPropertyBag.Properties("Title").InitializeValues(_Title)
                        ToPropertyBag.Properties("Name").InitializeValues(_Name)
                        ToPropertyBag.Properties("PortalID").InitializeValues(_PortalID)
                        ToPropertyBag.Properties("Release").InitializeValues(_Release)
                        ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                        ToPropertyBag.Properties("Description").InitializeValues(_Description)
                        ToPropertyBag.Properties("MasterConfigID").InitializeValues(_MasterConfigID)
                        ToPropertyBag.Properties("qpGUID").InitializeValues(_qpGUID)
                        ToPropertyBag.Properties("cMajor").InitializeValues(_cMajor)
                        ToPropertyBag.Properties("cMinor").InitializeValues(_cMinor)
                        ToPropertyBag.Properties("cRev").InitializeValues(_cRev)
                    Else
                        ToPropertyBag.Properties("IDConfig").InitializeValues(objConfig.IDConfig)
                        ToPropertyBag.Properties("Title").InitializeValues(objConfig.Title)
                        ToPropertyBag.Properties("Name").InitializeValues(objConfig.Name)
                        ToPropertyBag.Properties("PortalID").InitializeValues(objConfig.PortalID)
                        ToPropertyBag.Properties("Release").InitializeValues(objConfig.Release)
                        ToPropertyBag.Properties("LastUpdated").InitializeValues(objConfig.LastUpdated)
                        ToPropertyBag.Properties("Description").InitializeValues(objConfig.Description)
                        ToPropertyBag.Properties("MasterConfigID").InitializeValues(objConfig.MasterConfigID)
                        ToPropertyBag.Properties("qpGUID").InitializeValues(objConfig.qpGUID)
                        ToPropertyBag.Properties("cMajor").InitializeValues(objConfig.cMajor)
                        ToPropertyBag.Properties("cMinor").InitializeValues(objConfig.cMinor)
                        ToPropertyBag.Properties("cRev").InitializeValues(objConfig.cRev)
                    End If
                End If
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ToPropertyBag = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Method used to populated Config objects from a DataSet
        ''' </summary>
        ''' <param name="dsConfig">The DataSet wherein the data is contained</param>
        ''' <param name="RowIndex">(Optional)Row index pointing to the desired row in the DataTable containing the relevant information (default is first [index 0] row)</param>
        ''' <param name="TableIndex">(Optional)Table index pointing to the desired DataTable containing the relevant information (default is first [index 0] table)</param>
        ''' <param name="DefaultProperty">(Optional)Property value to be hidden/shown in a property grid or entry field for "DefaultProperties" </param>
        ''' <param name="DisplayProperty">(Optional)Property value to be hidden/shown in a property grid or entry field for "DisplayProperties" </param>
        ''' <returns>PropertyBag containing the specified Config object with its properties stored in a PropertyBag object</returns>
        ''' <remarks>None</remarks>
        Public Function ToPropertyBag(ByRef dsConfig As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            If dsConfig Is Nothing Then
                ' A Nothing DataSet gives a bag with specs but no values. DefaultProperty and
                ' DisplayProperty are not passed on, so the default property is IDConfig.
                Return CreatePropertyBag(Nothing, Nothing)
            Else
                Dim Result As Boolean = True
                Try
                    ToPropertyBag = Nothing
                    If Me.CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
                        Return Nothing
                    Else
                        Dim vwConfig As New DataView(dsConfig.Tables(TableIndex))
                        Dim row As DataRowView
                        ' A RowIndex at or past the row count leaves the bag with specs but no
                        ' values. A negative RowIndex passes this test, makes Item throw, and the
                        ' method returns Nothing.
                        If vwConfig.Count > RowIndex Then
                            row = vwConfig.Item(RowIndex)
                            ToPropertyBag.Properties("IDConfig").InitializeValues(row("IDConfig"))
                            ToPropertyBag.Properties("Title").InitializeValues(row("Title"))
                            ToPropertyBag.Properties("Name").InitializeValues(row("Name"))
                            ToPropertyBag.Properties("PortalID").InitializeValues(row("PortalID"))
                            ToPropertyBag.Properties("Release").InitializeValues(row("Release"))
                            ToPropertyBag.Properties("LastUpdated").InitializeValues(row("LastUpdated"))
                            ToPropertyBag.Properties("Description").InitializeValues(row("Description"))
                            ToPropertyBag.Properties("MasterConfigID").InitializeValues(row("MasterConfigID"))
                            ToPropertyBag.Properties("qpGUID").InitializeValues(row("qpGUID"))
                            ToPropertyBag.Properties("cMajor").InitializeValues(row("cMajor"))
                            ToPropertyBag.Properties("cMinor").InitializeValues(row("cMinor"))
                            ToPropertyBag.Properties("cRev").InitializeValues(row("cRev"))
                        End If
                    End If
                Catch ex As Exception
                    If Me.ThrowErrors Then
                        Me.RaiseError(Me, ex)
                    Else
                        Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                    End If
                    ToPropertyBag = Nothing
                End Try
                Return ToPropertyBag
            End If
        End Function
#End Region

#Region "ToPreviewBag"
        ''' <summary>
        ''' Method used to populated Config objects from a DataSet
        ''' </summary>
        ''' <param name="dsConfig">The DataSet wherein the data is contained</param>
        ''' <param name="RowIndex">(Optional)Row index pointing to the desired row in the DataTable containing the relevant information (default is first [index 0] row)</param>
        ''' <param name="TableIndex">(Optional)Table index pointing to the desired DataTable containing the relevant information (default is first [index 0] table)</param>
        ''' <param name="DefaultProperty">(Optional)Property value to be hidden/shown in a property grid or entry field for "DefaultProperties" </param>
        ''' <param name="DisplayProperty">(Optional)Property value to be hidden/shown in a property grid or entry field for "DisplayProperties" </param>
        ''' <returns>PropertyBag containing the specified Config object with its properties stored in a PropertyBag object</returns>
        ''' <remarks>This is just another name for the ToPropertyBag function for compatibility</remarks>
        Public Function ToPreviewBag(ByRef dsConfig As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            If dsConfig Is Nothing Then
                ' A Nothing DataSet gives a bag from CreatePropertyBag rather than a preview bag,
                ' so the bag-level IsReadOnly is not set. DefaultProperty and DisplayProperty are
                ' not passed on.
                Return Me.CreatePropertyBag(Nothing, Nothing)
            Else
                Dim Result As Boolean = True
                Try
                    ToPreviewBag = Nothing
                    ' The preview bag built here is always read-only.
                    If Me.CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
                        Return Nothing
                    Else
                        Dim vwConfig As New DataView(dsConfig.Tables(TableIndex))
                        Dim row As DataRowView
                        If vwConfig.Count > RowIndex Then
                            row = vwConfig.Item(RowIndex)
                            ToPreviewBag.Properties("IDConfig").InitializeValues(row("IDConfig"))
                            ToPreviewBag.Properties("Title").InitializeValues(row("Title"))
                            ToPreviewBag.Properties("Name").InitializeValues(row("Name"))
                            ToPreviewBag.Properties("PortalID").InitializeValues(row("PortalID"))
                            ToPreviewBag.Properties("Release").InitializeValues(row("Release"))
                            ToPreviewBag.Properties("LastUpdated").InitializeValues(row("LastUpdated"))
                            ToPreviewBag.Properties("Description").InitializeValues(row("Description"))
                            ToPreviewBag.Properties("MasterConfigID").InitializeValues(row("MasterConfigID"))
                            ToPreviewBag.Properties("qpGUID").InitializeValues(row("qpGUID"))
                            ToPreviewBag.Properties("cMajor").InitializeValues(row("cMajor"))
                            ToPreviewBag.Properties("cMinor").InitializeValues(row("cMinor"))
                            ToPreviewBag.Properties("cRev").InitializeValues(row("cRev"))
                        End If
                    End If
                Catch ex As Exception
                    If Me.ThrowErrors Then
                        Me.RaiseError(Me, ex)
                    Else
                        Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                    End If
                    ToPreviewBag = Nothing
                End Try
                Return ToPreviewBag
            End If
        End Function


        ''' <summary>
        ''' Method used to populated Config objects from a DataSet
        ''' </summary>
        ''' <param name="dsConfig">The DataSet wherein the data is contained</param>
        ''' <param name="aHash">(Optional)Serializable Hashtable containting pairs of IDs and respective textual values used to display the selected item (primarily for lists)</param>
        ''' <param name="TableIndex">(Optional)Table index pointing to the desired DataTable containing the relevant information (default is first [index 0] table)</param>
        ''' <param name="DefaultProperty">(Optional)Property value to be hidden/shown in a property grid or entry field for "DefaultProperties" </param>
        ''' <param name="DisplayProperty">(Optional)Property value to be hidden/shown in a property grid or entry field for "DisplayProperties" </param>
        ''' <returns>Hashtable with the keys correspondiing to preview PropertyBags of each Config object</returns>
        ''' <remarks>None</remarks>
        Public Function ToPreviewBags(ByRef dsConfig As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            ' Each entry uses the bag itself as the key and the display text as the value. A
            ' Nothing DataSet gives an empty table.
            Dim colBags As New Hashtable
            If dsConfig Is Nothing Then
                Return colBags
            Else
                Try
                    Dim vwConfig As New DataView(dsConfig.Tables(TableIndex))
                    Dim row As DataRowView
                    For Each row In vwConfig
                        Dim tmpBag As PropertyBag
                        ' If a bag cannot be built, the method returns Nothing and the bags made
                        ' so far are dropped. An exception instead gives an empty table.
                        If Me.CreatePreviewBag(tmpBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
                            Return Nothing
                        Else
                            tmpBag.Properties("IDConfig").InitializeValues(row("IDConfig"))
                            tmpBag.Properties("Title").InitializeValues(row("Title"))
                            tmpBag.Properties("Name").InitializeValues(row("Name"))
                            tmpBag.Properties("PortalID").InitializeValues(row("PortalID"))
                            tmpBag.Properties("Release").InitializeValues(row("Release"))
                            tmpBag.Properties("LastUpdated").InitializeValues(row("LastUpdated"))
                            tmpBag.Properties("Description").InitializeValues(row("Description"))
                            tmpBag.Properties("MasterConfigID").InitializeValues(row("MasterConfigID"))
                            tmpBag.Properties("qpGUID").InitializeValues(row("qpGUID"))
                            tmpBag.Properties("cMajor").InitializeValues(row("cMajor"))
                            tmpBag.Properties("cMinor").InitializeValues(row("cMinor"))
                            tmpBag.Properties("cRev").InitializeValues(row("cRev"))
                            If Not aHash Is Nothing Then
                                ' The lookup key is IDConfig as text, so 42 becomes "42". When
                                ' aHash lacks that key, or no aHash is passed, the row's Title is
                                ' used as the display value.
                                If aHash.ContainsKey(CType(row("IDConfig"), String)) Then
                                    colBags.Add(tmpBag, aHash.Item(CType(row("IDConfig"), String)).value)
                                Else
                                    colBags.Add(tmpBag, row("Title"))
                                End If
                            Else
                                colBags.Add(tmpBag, row("Title"))
                            End If
                        End If
                    Next row
                Catch ex As Exception
                    If Me.ThrowErrors Then
                        Me.RaiseError(Me, ex)
                    Else
                        Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                    End If
                    ' Any exception leaves an empty table, so a partial set of bags is never
                    ' returned.
                    colBags = New Hashtable
                End Try
                Return colBags
            End If
        End Function
#End Region

#Region "FromPropertyBag"
        ''' <summary>
        ''' Method used to populated a Config object from a PropertyBag--if no destination object is passed then the properties of the current Config object are populated
        ''' </summary>
        ''' <param name="pbConfig">The PropertyBag used to populate the Config object</param>
        ''' <param name="objConfig">(Optional)The Config object to be populated</param>
        ''' <param name="CreateIfNothing">(Optional)Boolean variable that, if True, will create a new instance of the passed (empty) Config object if no object is passed in.  A new instance of the Config object is be returned and no properties of the current instance are populated.</param>
        ''' <returns>Boolean depicting whether operation was successful (even if no rows are found)</returns>
        ''' <remarks>None</remarks>
        Public Function FromPropertyBag(ByRef pbConfig As PropertyBag, Optional ByRef objConfig As Config = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            If pbConfig Is Nothing Then
                Return False
            Else
                Dim Result As Boolean = True
                Try
                    ' A new Config is made only when CreateIfNothing is set and no object was
                    ' passed. It goes back to the caller through objConfig, and this instance is
                    ' left unchanged.
                    If CreateIfNothing And objConfig Is Nothing Then
                        objConfig = New Config
                    End If

                    If objConfig Is Nothing Then
                        ' Fields are set directly, so no change event is raised and the dirty flag
                        ' is untouched. If a conversion throws part way, the fields set before it
                        ' keep their new values and the method returns False.
                        _IDConfig = CType(pbConfig.Properties("IDConfig").Value, Integer)
                        _Title = CType(pbConfig.Properties("Title").Value, String)
                        _Name = CType(pbConfig.Properties("Name").Value, String)
                        ' PortalID and MasterConfigID are read from RawValue through ToInt32
                        ' rather than from Value, here and in the branch below. Keep both branches
                        ' alike.
                        _PortalID = CType(pbConfig.Properties("PortalID").RawValue.ToInt32, Integer)
                        _Release = CType(pbConfig.Properties("Release").Value, Integer)
                        _LastUpdated = CType(pbConfig.Properties("LastUpdated").Value, Date)
                        _Description = CType(pbConfig.Properties("Description").Value, String)
                        _MasterConfigID = CType(pbConfig.Properties("MasterConfigID").RawValue.ToInt32, Integer)
                        _qpGUID = CType(pbConfig.Properties("qpGUID").Value, String)
                        _cMajor = CType(pbConfig.Properties("cMajor").Value, Integer)
                        _cMinor = CType(pbConfig.Properties("cMinor").Value, Integer)
                        _cRev = CType(pbConfig.Properties("cRev").Value, Integer)
                    Else
                        ' Goes through the public setters. Each value that differs raises
                        ' PropertyChange, marks the object dirty and can be cancelled field by
                        ' field. A cancelled field keeps its old value while the rest are still
                        ' set.
                        objConfig.IDConfig = CType(pbConfig.Properties("IDConfig").Value, Integer)
                        objConfig.Title = CType(pbConfig.Properties("Title").Value, String)
                        objConfig.Name = CType(pbConfig.Properties("Name").Value, String)
                        objConfig.PortalID = CType(pbConfig.Properties("PortalID").RawValue.ToInt32, Integer)
                        objConfig.Release = CType(pbConfig.Properties("Release").Value, Integer)
                        objConfig.LastUpdated = CType(pbConfig.Properties("LastUpdated").Value, Date)
                        objConfig.Description = CType(pbConfig.Properties("Description").Value, String)
                        objConfig.MasterConfigID = CType(pbConfig.Properties("MasterConfigID").RawValue.ToInt32, Integer)
                        objConfig.qpGUID = CType(pbConfig.Properties("qpGUID").Value, String)
                        objConfig.cMajor = CType(pbConfig.Properties("cMajor").Value, Integer)
                        objConfig.cMinor = CType(pbConfig.Properties("cMinor").Value, Integer)
                        objConfig.cRev = CType(pbConfig.Properties("cRev").Value, Integer)
                    End If
                Catch ex As Exception
                    If Me.ThrowErrors Then
                        Me.RaiseError(Me, ex)
                    Else
                        Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                    End If
                    Result = False
                End Try
                Return Result
            End If
        End Function
#End Region

#Region "CreatePropertyBag"
        ''' <summary>
        ''' Creates a PropertyBag object with the appropriate PropertySpec definitions.
        ''' </summary>
        ''' <param name="pbBag">The PropertyBag to be populated</param>
        ''' <param name="DefaultProperty">(Optional)Property value to be hidden/shown in a property grid or entry field for "DefaultProperties" </param>
        ''' <param name="DisplayProperty">(Optional)Property value to be hidden/shown in a property grid or entry field for "DisplayProperties" </param>
        ''' <returns>PropertyBag used to specify the kind of object properties you would like displayed for editing</returns>
        ''' <remarks>None</remarks>
        Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                ' A new bag always replaces whatever the caller passed. Every Me.Properties lookup
                ' needs the matching entry added in LoadProperties; a missing one throws, and the
                ' method returns Nothing.
                pbBag = New PropertyBag

                Dim p As PropertySpec
                p = New PropertySpec("IDConfig", Me.Properties("IDConfig").Title, GetType(Integer), Me.Properties("IDConfig").Category, Me.Properties("IDConfig").Description)
                ' The key is shown but cannot be edited. The specs after it are left editable.
                p.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                ' With no DefaultProperty given, IDConfig becomes the default. DisplayProperty is
                ' passed through as given, including Nothing.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDConfig"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If

                pbBag.Properties.Add(p)

                p = New PropertyTextSpec("Title", Me.Properties("Title").Title, GetType(String), Me.Properties("Title").Category, Me.Properties("Title").Description, True)
                pbBag.Properties.Add(p)

                p = New PropertyTextSpec("Name", Me.Properties("Name").Title, GetType(String), Me.Properties("Name").Category, Me.Properties("Name").Description, True)
                pbBag.Properties.Add(p)

                p = New PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(Integer), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
                pbBag.Properties.Add(p)

                p = New PropertySpec("Release", Me.Properties("Release").Title, GetType(Integer), Me.Properties("Release").Category, Me.Properties("Release").Description)
                pbBag.Properties.Add(p)

                p = New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(Date), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
                pbBag.Properties.Add(p)

                p = New PropertyHTMLSpec("Description", Me.Properties("Description").Title, GetType(String), Me.Properties("Description").Category, Me.Properties("Description").Description, True)
                pbBag.Properties.Add(p)

                p = New PropertySpec("MasterConfigID", Me.Properties("MasterConfigID").Title, GetType(Integer), Me.Properties("MasterConfigID").Category, Me.Properties("MasterConfigID").Description)
                pbBag.Properties.Add(p)

                p = New PropertyTextSpec("qpGUID", Me.Properties("qpGUID").Title, GetType(String), Me.Properties("qpGUID").Category, Me.Properties("qpGUID").Description, True)
                pbBag.Properties.Add(p)

                p = New PropertySpec("cMajor", Me.Properties("cMajor").Title, GetType(Integer), Me.Properties("cMajor").Category, Me.Properties("cMajor").Description)
                pbBag.Properties.Add(p)

                p = New PropertySpec("cMinor", Me.Properties("cMinor").Title, GetType(Integer), Me.Properties("cMinor").Category, Me.Properties("cMinor").Description)
                pbBag.Properties.Add(p)

                p = New PropertySpec("cRev", Me.Properties("cRev").Title, GetType(Integer), Me.Properties("cRev").Category, Me.Properties("cRev").Description)
                pbBag.Properties.Add(p)

            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                pbBag = Nothing
            End Try

            Return pbBag
        End Function
#End Region

#Region "CreatePreviewBag"

        ''' <summary>
        ''' Creates a PropertyBag object with the appropriate PropertySpec definitions.
        ''' </summary>
        ''' <param name="pbBag">The PropertyBag to be populated</param>
        ''' <param name="IsReadOnly">Boolean set to True if all properties in bag are read only (Default), False otherwise</param>
        ''' <param name="DefaultProperty">(Optional)Property value to be hidden/shown in a property grid or entry field for "DefaultProperties" </param>
        ''' <param name="DisplayProperty">(Optional)Property value to be hidden/shown in a property grid or entry field for "DisplayProperties" </param>
        ''' <returns>(Shallow) PropertyBag used to specify the kind of object properties you would like displayed for editing</returns>
        ''' <remarks>This is just another name for the CreatePropertyBag function for compatibility</remarks>
        Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                pbBag = New PropertyBag

                Dim p As PropertySpec
                p = New PropertySpec("IDConfig", Me.Properties("IDConfig").Title, GetType(Integer), Me.Properties("IDConfig").Category, Me.Properties("IDConfig").Description)
                p.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDConfig"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If

                pbBag.Properties.Add(p)

                p = New PropertyTextSpec("Title", Me.Properties("Title").Title, GetType(String), Me.Properties("Title").Category, Me.Properties("Title").Description, True)
                pbBag.Properties.Add(p)

                p = New PropertyTextSpec("Name", Me.Properties("Name").Title, GetType(String), Me.Properties("Name").Category, Me.Properties("Name").Description, True)
                pbBag.Properties.Add(p)

                p = New PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(Integer), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
                pbBag.Properties.Add(p)

                p = New PropertySpec("Release", Me.Properties("Release").Title, GetType(Integer), Me.Properties("Release").Category, Me.Properties("Release").Description)
                pbBag.Properties.Add(p)

                p = New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(Date), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
                pbBag.Properties.Add(p)

                p = New PropertyHTMLSpec("Description", Me.Properties("Description").Title, GetType(String), Me.Properties("Description").Category, Me.Properties("Description").Description, True)
                pbBag.Properties.Add(p)

                p = New PropertySpec("MasterConfigID", Me.Properties("MasterConfigID").Title, GetType(Integer), Me.Properties("MasterConfigID").Category, Me.Properties("MasterConfigID").Description)
                pbBag.Properties.Add(p)

                p = New PropertyTextSpec("qpGUID", Me.Properties("qpGUID").Title, GetType(String), Me.Properties("qpGUID").Category, Me.Properties("qpGUID").Description, True)
                pbBag.Properties.Add(p)

                p = New PropertySpec("cMajor", Me.Properties("cMajor").Title, GetType(Integer), Me.Properties("cMajor").Category, Me.Properties("cMajor").Description)
                pbBag.Properties.Add(p)

                p = New PropertySpec("cMinor", Me.Properties("cMinor").Title, GetType(Integer), Me.Properties("cMinor").Category, Me.Properties("cMinor").Description)
                pbBag.Properties.Add(p)

                p = New PropertySpec("cRev", Me.Properties("cRev").Title, GetType(Integer), Me.Properties("cRev").Category, Me.Properties("cRev").Description)
                pbBag.Properties.Add(p)

                ' Set after all specs are added. The specs are the same as in CreatePropertyBag;
                ' only this bag-level flag differs.
                pbBag.IsReadOnly = IsReadOnly
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                pbBag = Nothing
            End Try

            Return pbBag
        End Function
#End Region

#Region "LoadProperites"
        ''' <summary>
        ''' LoadProperites will populate the properties collection (of base and this object) the appropriate PropertyDefinitions for each of the properties of this object.  Each definition contains Title, Category and Description strings (which are to be used in trainslation) used by the PropertyBag method.
        ''' </summary>
        ''' <remarks>None</remarks>
        Protected Overrides Sub LoadProperties()
            ' These keys must match the names looked up in CreatePropertyBag and CreatePreviewBag.
            ' Entries given only a name have no title, description or category supplied here.
            ' PortalID is titled "Portal" and Release "Status".
            Properties.Add("IDConfig", New PropertyDefinition("IDConfig"))
            Properties.Add("Title", New PropertyDefinition("Title", "Title", "The title of the item", "General Information"))
            Properties.Add("Name", New PropertyDefinition("Name"))
            Properties.Add("PortalID", New PropertyDefinition("PortalID", "Portal", "The portal the item applies too", "Detailed Information"))
            Properties.Add("Release", New PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
            Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
            Properties.Add("Description", New PropertyDefinition("Description", "Description", "The description to be displayed for certain lists", "Display Information"))
            Properties.Add("MasterConfigID", New PropertyDefinition("MasterConfigID"))
            Properties.Add("qpGUID", New PropertyDefinition("qpGUID"))
            Properties.Add("cMajor", New PropertyDefinition("cMajor"))
            Properties.Add("cMinor", New PropertyDefinition("cMinor"))
            Properties.Add("cRev", New PropertyDefinition("cRev"))

        End Sub
#End Region

#Region "IConvertible Implementation"
        ''' <summary>
        ''' Gets the value of the TypeCode enumeration for the object
        ''' </summary>
        ''' <returns>TypeCode for the object</returns>
        ''' <remarks>This object reports its type code as Object</remarks>
        Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            ' Reports Object. Every conversion below ignores the provider, and all but ToDateTime
            ' work on IDConfig.
            Return TypeCode.Object
        End Function

        ''' <summary>
        ''' Converts the IDConfig as a system boolean
        ''' </summary>
        ''' <returns>System boolean representation of the object</returns>
        ''' <remarks>None</remarks>
        Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements IConvertible.ToBoolean
            ' Only a positive ID gives True. The default of 0, or a negative ID, gives False.
            If _IDConfig > 0 Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Coverts the IDConfig to a system byte
        ''' </summary>
        ''' <returns>System byte representation of the object</returns>
        ''' <remarks>None</remarks>
        Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements IConvertible.ToByte
            ' Throws OverflowException for IDs outside 0 to 255, for example 300.
            Return System.Convert.ToByte(_IDConfig)
        End Function
        Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements IConvertible.ToChar
            ' Throws OverflowException for IDs outside 0 to 65535. Otherwise the ID is used as the
            ' character code.
            Return System.Convert.ToChar(_IDConfig)
        End Function
        Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements IConvertible.ToDateTime
            ' The only conversion that does not use the ID. It returns LastUpdated instead.
            Return _LastUpdated
        End Function
        Function ToDecimal(ByVal provider As System.IFormatProvider) As System.Decimal Implements IConvertible.ToDecimal
            Return System.Convert.ToDecimal(_IDConfig)
        End Function
        Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements IConvertible.ToDouble
            Return System.Convert.ToDouble(_IDConfig)
        End Function
        Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements IConvertible.ToInt16
            ' Throws OverflowException for IDs outside -32768 to 32767.
            Return System.Convert.ToInt16(_IDConfig)
        End Function
        Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements IConvertible.ToInt32
            ' Returns the ID unchanged, so no overflow can occur.
            Return _IDConfig
        End Function
        Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements IConvertible.ToInt64
            Return System.Convert.ToInt64(_IDConfig)
        End Function
        Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements IConvertible.ToSByte
            ' Throws OverflowException for IDs outside -128 to 127.
            Return System.Convert.ToSByte(_IDConfig)
        End Function
        Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements IConvertible.ToSingle
            Return System.Convert.ToSingle(_IDConfig)
        End Function
        Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements IConvertible.ToString
            Return System.Convert.ToString(_IDConfig)
        End Function
        Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements IConvertible.ToType
            ' Converts the ID, not the object, so asking for Date throws InvalidCastException even
            ' though ToDateTime returns LastUpdated.
            Return System.Convert.ChangeType(_IDConfig, conversionType)
        End Function
        Function ToUInt16(ByVal provider As System.IFormatProvider) As UInt16 Implements IConvertible.ToUInt16
            ' Throws OverflowException for negative IDs and for IDs above 65535.
            Return System.Convert.ToUInt16(_IDConfig)
        End Function
        Function ToUInt32(ByVal provider As System.IFormatProvider) As UInt32 Implements IConvertible.ToUInt32
            ' Throws OverflowException for negative IDs.
            Return System.Convert.ToUInt32(_IDConfig)
        End Function
        Function ToUInt64(ByVal provider As System.IFormatProvider) As UInt64 Implements IConvertible.ToUInt64
            ' Throws OverflowException for negative IDs.
            Return System.Convert.ToUInt64(_IDConfig)
        End Function
#End Region
	End Class
End Namespace
