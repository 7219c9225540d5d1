Imports System.Data
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports beldaVan.Core.Support

Namespace Transport

    ''' <summary>
    ''' A section of a configuration: the table it lists, the fields it reads and how it is shown.
    ''' </summary>
    <Serializable(), XmlRoot("ConfigSections")> _
    Public Class ConfigSections
        Inherits Base

        Private _IDConfigSections As Integer = 0
        Private _ConfigID As Integer = 0
        Private _Title As String = ""
        Private _Name As String = ""
        Private _Code As String = ""
        Private _EnumValue As Integer = 0
        Private _ConfigLink As String = ""
        Private _TitleField As String = ""
        Private _SearchField As String = ""
        Private _DescField As String = ""
        Private _FromField As String = ""
        Private _OrderBy As String = ""
        Private _PortalField As String = ""
        Private _IDField As String = ""
        Private _Release As Integer = 0
        Private _LastUpdated As Date = #1/1/1970#
        Private _UseCTabIndex As Boolean = False
        Private _UseCTabID As Boolean = False
        Private _UseStartDir As Integer = 0
        Private _DefaultIcon As String = ""
        Private _Description As String = ""
        Private _GlobalType As Integer = 0
        Private _RecordStats As Boolean = False
        Private _TreeField As String = ""
        Private _ListField As String = ""
        Private _DateField As String = ""
        Private _ImageField As String = ""
        Private _CacheData As Integer = 0
        Private _AuthField As String = ""
        Private _PrintSrc As String = ""
        Private _ConfigTablesID As Integer = 0
        Private _PanelSrc As String = ""
        Private _XMLSrc As String = ""
        Private _ReleaseVal As Integer = 0
        Private _EditLink As String = ""

        Public Overrides Sub Validate()
            _Valid = True
        End Sub

        Public Sub New()
            MyBase.New("ConfigSections")
            Validate()
        End Sub

        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("ConfigSections")
            Me.Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Assigns the fields directly, so no change events are raised.
        ''' </summary>
        Public Sub New(ByVal IDConfigSections As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Code As String, ByVal EnumValue As Integer, ByVal ConfigLink As String, ByVal TitleField As String, ByVal SearchField As String, ByVal DescField As String, ByVal FromField As String, ByVal OrderBy As String, ByVal PortalField As String, ByVal IDField As String, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal UseCTabIndex As Boolean, ByVal UseCTabID As Boolean, ByVal UseStartDir As Integer, ByVal DefaultIcon As String, ByVal Description As String, ByVal GlobalType As Integer, ByVal RecordStats As Boolean, ByVal TreeField As String, ByVal ListField As String, ByVal DateField As String, ByVal ImageField As String, ByVal CacheData As Integer, ByVal AuthField As String, ByVal PrintSrc As String, ByVal ConfigTablesID As Integer, ByVal PanelSrc As String, ByVal XMLSrc As String, ByVal ReleaseVal As Integer, ByVal EditLink As String)
            MyBase.New("ConfigSections")
            _IDConfigSections = IDConfigSections
            _ConfigID = ConfigID
            _Title = Title
            _Name = Name
            _Code = Code
            _EnumValue = EnumValue
            _ConfigLink = ConfigLink
            _TitleField = TitleField
            _SearchField = SearchField
            _DescField = DescField
            _FromField = FromField
            _OrderBy = OrderBy
            _PortalField = PortalField
            _IDField = IDField
            _Release = Release
            _LastUpdated = LastUpdated
            _UseCTabIndex = UseCTabIndex
            _UseCTabID = UseCTabID
            _UseStartDir = UseStartDir
            _DefaultIcon = DefaultIcon
            _Description = Description
            _GlobalType = GlobalType
            _RecordStats = RecordStats
            _TreeField = TreeField
            _ListField = ListField
            _DateField = DateField
            _ImageField = ImageField
            _CacheData = CacheData
            _AuthField = AuthField
            _PrintSrc = PrintSrc
            _ConfigTablesID = ConfigTablesID
            _PanelSrc = PanelSrc
            _XMLSrc = XMLSrc
            _ReleaseVal = ReleaseVal
            _EditLink = EditLink
            Validate()
        End Sub

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Me.GetType() IsNot obj.GetType Then Return False
            Return CType(obj, ConfigSections).IDConfigSections = IDConfigSections
        End Function

        <Browsable(False), XmlIgnore()> Public Overrides Property ID() As Integer
            Get
                Return _IDConfigSections
            End Get
            Set(ByVal Value As Integer)
                IDConfigSections = Value
            End Set
        End Property

        <XmlAttribute("IDConfigSections")> Public Property IDConfigSections() As Integer
            Get
                Return _IDConfigSections
            End Get
            Set(ByVal Value As Integer)
                If Value <> _IDConfigSections Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "IDConfigSections", Value, _IDConfigSections, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _IDConfigSections = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ConfigID")> Public Property ConfigID() As Integer
            Get
                Return _ConfigID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _ConfigID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ConfigID", Value, _ConfigID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ConfigID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Title")> Public Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                If Value <> _Title Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Title", Value, _Title, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Title = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Name")> Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal Value As String)
                If Value <> _Name Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Name", Value, _Name, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Name = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Code")> Public Property Code() As String
            Get
                Return _Code
            End Get
            Set(ByVal Value As String)
                If Value <> _Code Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Code", Value, _Code, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Code = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("EnumValue")> Public Property EnumValue() As Integer
            Get
                Return _EnumValue
            End Get
            Set(ByVal Value As Integer)
                If Value <> _EnumValue Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "EnumValue", Value, _EnumValue, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _EnumValue = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ConfigLink")> Public Property ConfigLink() As String
            Get
                Return _ConfigLink
            End Get
            Set(ByVal Value As String)
                If Value <> _ConfigLink Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ConfigLink", Value, _ConfigLink, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ConfigLink = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("TitleField")> Public Property TitleField() As String
            Get
                Return _TitleField
            End Get
            Set(ByVal Value As String)
                If Value <> _TitleField Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "TitleField", Value, _TitleField, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _TitleField = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("SearchField")> Public Property SearchField() As String
            Get
                Return _SearchField
            End Get
            Set(ByVal Value As String)
                If Value <> _SearchField Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "SearchField", Value, _SearchField, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _SearchField = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("DescField")> Public Property DescField() As String
            Get
                Return _DescField
            End Get
            Set(ByVal Value As String)
                If Value <> _DescField Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "DescField", Value, _DescField, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _DescField = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("FromField")> Public Property FromField() As String
            Get
                Return _FromField
            End Get
            Set(ByVal Value As String)
                If Value <> _FromField Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "FromField", Value, _FromField, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _FromField = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("OrderBy")> Public Property OrderBy() As String
            Get
                Return _OrderBy
            End Get
            Set(ByVal Value As String)
                If Value <> _OrderBy Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "OrderBy", Value, _OrderBy, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _OrderBy = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("PortalField")> Public Property PortalField() As String
            Get
                Return _PortalField
            End Get
            Set(ByVal Value As String)
                If Value <> _PortalField Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "PortalField", Value, _PortalField, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _PortalField = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("IDField")> Public Property IDField() As String
            Get
                Return _IDField
            End Get
            Set(ByVal Value As String)
                If Value <> _IDField Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "IDField", Value, _IDField, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _IDField = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Release")> Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Release Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Release", Value, _Release, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Release = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("LastUpdated")> Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
                If Value <> _LastUpdated Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "LastUpdated", Value, _LastUpdated, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("UseCTabIndex")> Public Property UseCTabIndex() As Boolean
            Get
                Return _UseCTabIndex
            End Get
            Set(ByVal Value As Boolean)
                If Value <> _UseCTabIndex Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "UseCTabIndex", Value, _UseCTabIndex, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _UseCTabIndex = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("UseCTabID")> Public Property UseCTabID() As Boolean
            Get
                Return _UseCTabID
            End Get
            Set(ByVal Value As Boolean)
                If Value <> _UseCTabID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "UseCTabID", Value, _UseCTabID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _UseCTabID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("UseStartDir")> Public Property UseStartDir() As Integer
            Get
                Return _UseStartDir
            End Get
            Set(ByVal Value As Integer)
                If Value <> _UseStartDir Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "UseStartDir", Value, _UseStartDir, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _UseStartDir = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("DefaultIcon")> Public Property DefaultIcon() As String
            Get
                Return _DefaultIcon
            End Get
            Set(ByVal Value As String)
                If Value <> _DefaultIcon Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "DefaultIcon", Value, _DefaultIcon, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _DefaultIcon = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Description")> Public Property Description() As String
            Get
                Return _Description
            End Get
            Set(ByVal Value As String)
                If Value <> _Description Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Description", Value, _Description, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Description = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("GlobalType")> Public Property GlobalType() As Integer
            Get
                Return _GlobalType
            End Get
            Set(ByVal Value As Integer)
                If Value <> _GlobalType Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "GlobalType", Value, _GlobalType, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _GlobalType = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("RecordStats")> Public Property RecordStats() As Boolean
            Get
                Return _RecordStats
            End Get
            Set(ByVal Value As Boolean)
                If Value <> _RecordStats Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "RecordStats", Value, _RecordStats, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _RecordStats = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("TreeField")> Public Property TreeField() As String
            Get
                Return _TreeField
            End Get
            Set(ByVal Value As String)
                If Value <> _TreeField Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "TreeField", Value, _TreeField, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _TreeField = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ListField")> Public Property ListField() As String
            Get
                Return _ListField
            End Get
            Set(ByVal Value As String)
                If Value <> _ListField Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ListField", Value, _ListField, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ListField = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("DateField")> Public Property DateField() As String
            Get
                Return _DateField
            End Get
            Set(ByVal Value As String)
                If Value <> _DateField Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "DateField", Value, _DateField, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _DateField = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ImageField")> Public Property ImageField() As String
            Get
                Return _ImageField
            End Get
            Set(ByVal Value As String)
                If Value <> _ImageField Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ImageField", Value, _ImageField, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ImageField = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("CacheData")> Public Property CacheData() As Integer
            Get
                Return _CacheData
            End Get
            Set(ByVal Value As Integer)
                If Value <> _CacheData Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "CacheData", Value, _CacheData, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _CacheData = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("AuthField")> Public Property AuthField() As String
            Get
                Return _AuthField
            End Get
            Set(ByVal Value As String)
                If Value <> _AuthField Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "AuthField", Value, _AuthField, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _AuthField = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("PrintSrc")> Public Property PrintSrc() As String
            Get
                Return _PrintSrc
            End Get
            Set(ByVal Value As String)
                If Value <> _PrintSrc Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "PrintSrc", Value, _PrintSrc, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _PrintSrc = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ConfigTablesID")> Public Property ConfigTablesID() As Integer
            Get
                Return _ConfigTablesID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _ConfigTablesID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ConfigTablesID", Value, _ConfigTablesID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ConfigTablesID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("PanelSrc")> Public Property PanelSrc() As String
            Get
                Return _PanelSrc
            End Get
            Set(ByVal Value As String)
                If Value <> _PanelSrc Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "PanelSrc", Value, _PanelSrc, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _PanelSrc = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("XMLSrc")> Public Property XMLSrc() As String
            Get
                Return _XMLSrc
            End Get
            Set(ByVal Value As String)
                If Value <> _XMLSrc Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "XMLSrc", Value, _XMLSrc, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _XMLSrc = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ReleaseVal")> Public Property ReleaseVal() As Integer
            Get
                Return _ReleaseVal
            End Get
            Set(ByVal Value As Integer)
                If Value <> _ReleaseVal Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ReleaseVal", Value, _ReleaseVal, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ReleaseVal = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("EditLink")> Public Property EditLink() As String
            Get
                Return _EditLink
            End Get
            Set(ByVal Value As String)
                If Value <> _EditLink Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "EditLink", Value, _EditLink, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _EditLink = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' A bag of this record's fields (or of objX's), for editing in a PropertyGrid.
        ''' </summary>
        Public Overloads Function ToPropertyBag(Optional ByRef objConfigSections As ConfigSections = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Dim pbBag As PropertyBag
            If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            If objConfigSections Is Nothing Then objConfigSections = Me
            pbBag.Properties("IDConfigSections").InitializeValues(objConfigSections.IDConfigSections)
            pbBag.Properties("ConfigID").InitializeValues(objConfigSections.ConfigID)
            pbBag.Properties("Title").InitializeValues(objConfigSections.Title)
            pbBag.Properties("Name").InitializeValues(objConfigSections.Name)
            pbBag.Properties("Code").InitializeValues(objConfigSections.Code)
            pbBag.Properties("EnumValue").InitializeValues(objConfigSections.EnumValue)
            pbBag.Properties("ConfigLink").InitializeValues(objConfigSections.ConfigLink)
            pbBag.Properties("TitleField").InitializeValues(objConfigSections.TitleField)
            pbBag.Properties("SearchField").InitializeValues(objConfigSections.SearchField)
            pbBag.Properties("DescField").InitializeValues(objConfigSections.DescField)
            pbBag.Properties("FromField").InitializeValues(objConfigSections.FromField)
            pbBag.Properties("OrderBy").InitializeValues(objConfigSections.OrderBy)
            pbBag.Properties("PortalField").InitializeValues(objConfigSections.PortalField)
            pbBag.Properties("IDField").InitializeValues(objConfigSections.IDField)
            pbBag.Properties("Release").InitializeValues(objConfigSections.Release)
            pbBag.Properties("LastUpdated").InitializeValues(objConfigSections.LastUpdated)
            pbBag.Properties("UseCTabIndex").InitializeValues(objConfigSections.UseCTabIndex)
            pbBag.Properties("UseCTabID").InitializeValues(objConfigSections.UseCTabID)
            pbBag.Properties("UseStartDir").InitializeValues(objConfigSections.UseStartDir)
            pbBag.Properties("DefaultIcon").InitializeValues(objConfigSections.DefaultIcon)
            pbBag.Properties("Description").InitializeValues(objConfigSections.Description)
            pbBag.Properties("GlobalType").InitializeValues(objConfigSections.GlobalType)
            pbBag.Properties("RecordStats").InitializeValues(objConfigSections.RecordStats)
            pbBag.Properties("TreeField").InitializeValues(objConfigSections.TreeField)
            pbBag.Properties("ListField").InitializeValues(objConfigSections.ListField)
            pbBag.Properties("DateField").InitializeValues(objConfigSections.DateField)
            pbBag.Properties("ImageField").InitializeValues(objConfigSections.ImageField)
            pbBag.Properties("CacheData").InitializeValues(objConfigSections.CacheData)
            pbBag.Properties("AuthField").InitializeValues(objConfigSections.AuthField)
            pbBag.Properties("PrintSrc").InitializeValues(objConfigSections.PrintSrc)
            pbBag.Properties("ConfigTablesID").InitializeValues(objConfigSections.ConfigTablesID)
            pbBag.Properties("PanelSrc").InitializeValues(objConfigSections.PanelSrc)
            pbBag.Properties("XMLSrc").InitializeValues(objConfigSections.XMLSrc)
            pbBag.Properties("ReleaseVal").InitializeValues(objConfigSections.ReleaseVal)
            pbBag.Properties("EditLink").InitializeValues(objConfigSections.EditLink)
            Return pbBag
        End Function

        ''' <summary>
        ''' Reads the bag back into this record (or into objX, created when CreateIfNothing).
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbConfigSections As PropertyBag, Optional ByRef objConfigSections As ConfigSections = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            If pbConfigSections Is Nothing Then Return False
            Try
                If objConfigSections Is Nothing Then
                    If CreateIfNothing Then objConfigSections = New ConfigSections Else objConfigSections = Me
                End If
                objConfigSections.IDConfigSections = pbConfigSections.Properties("IDConfigSections").Value
                objConfigSections.ConfigID = pbConfigSections.Properties("ConfigID").Value
                objConfigSections.Title = pbConfigSections.Properties("Title").Value
                objConfigSections.Name = pbConfigSections.Properties("Name").Value
                objConfigSections.Code = pbConfigSections.Properties("Code").Value
                objConfigSections.EnumValue = pbConfigSections.Properties("EnumValue").Value
                objConfigSections.ConfigLink = pbConfigSections.Properties("ConfigLink").Value
                objConfigSections.TitleField = pbConfigSections.Properties("TitleField").Value
                objConfigSections.SearchField = pbConfigSections.Properties("SearchField").Value
                objConfigSections.DescField = pbConfigSections.Properties("DescField").Value
                objConfigSections.FromField = pbConfigSections.Properties("FromField").Value
                objConfigSections.OrderBy = pbConfigSections.Properties("OrderBy").Value
                objConfigSections.PortalField = pbConfigSections.Properties("PortalField").Value
                objConfigSections.IDField = pbConfigSections.Properties("IDField").Value
                objConfigSections.Release = pbConfigSections.Properties("Release").Value
                objConfigSections.LastUpdated = pbConfigSections.Properties("LastUpdated").Value
                objConfigSections.UseCTabIndex = pbConfigSections.Properties("UseCTabIndex").Value
                objConfigSections.UseCTabID = pbConfigSections.Properties("UseCTabID").Value
                objConfigSections.UseStartDir = pbConfigSections.Properties("UseStartDir").Value
                objConfigSections.DefaultIcon = pbConfigSections.Properties("DefaultIcon").Value
                objConfigSections.Description = pbConfigSections.Properties("Description").Value
                objConfigSections.GlobalType = pbConfigSections.Properties("GlobalType").Value
                objConfigSections.RecordStats = pbConfigSections.Properties("RecordStats").Value
                objConfigSections.TreeField = pbConfigSections.Properties("TreeField").Value
                objConfigSections.ListField = pbConfigSections.Properties("ListField").Value
                objConfigSections.DateField = pbConfigSections.Properties("DateField").Value
                objConfigSections.ImageField = pbConfigSections.Properties("ImageField").Value
                objConfigSections.CacheData = pbConfigSections.Properties("CacheData").Value
                objConfigSections.AuthField = pbConfigSections.Properties("AuthField").Value
                objConfigSections.PrintSrc = pbConfigSections.Properties("PrintSrc").Value
                objConfigSections.ConfigTablesID = pbConfigSections.Properties("ConfigTablesID").Value
                objConfigSections.PanelSrc = pbConfigSections.Properties("PanelSrc").Value
                objConfigSections.XMLSrc = pbConfigSections.Properties("XMLSrc").Value
                objConfigSections.ReleaseVal = pbConfigSections.Properties("ReleaseVal").Value
                objConfigSections.EditLink = pbConfigSections.Properties("EditLink").Value
                Return True
            Catch ex As Exception
                RaiseError(Me, ex)
            End Try
            Return False
        End Function

        Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            pbBag = New PropertyBag
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then pbBag.DefaultProperty = "IDConfigSections" Else pbBag.DefaultProperty = DefaultProperty
            pbBag.Properties.Add(New PropertySpec("IDConfigSections", "IDConfigSections", GetType(System.Int32), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("ConfigID", "ConfigID", GetType(System.Int32), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("Title", "Title", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("Name", "Name", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("Code", "Code", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("EnumValue", "EnumValue", GetType(System.Int32), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("ConfigLink", "ConfigLink", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("TitleField", "TitleField", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("SearchField", "SearchField", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("DescField", "DescField", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("FromField", "FromField", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("OrderBy", "OrderBy", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("PortalField", "PortalField", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("IDField", "IDField", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("Release", "Release", GetType(System.Int32), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("LastUpdated", "LastUpdated", GetType(System.DateTime), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("UseCTabIndex", "UseCTabIndex", GetType(System.Boolean), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("UseCTabID", "UseCTabID", GetType(System.Boolean), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("UseStartDir", "UseStartDir", GetType(System.Int32), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("DefaultIcon", "DefaultIcon", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("Description", "Description", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("GlobalType", "GlobalType", GetType(System.Int32), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("RecordStats", "RecordStats", GetType(System.Boolean), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("TreeField", "TreeField", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("ListField", "ListField", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("DateField", "DateField", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("ImageField", "ImageField", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("CacheData", "CacheData", GetType(System.Int32), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("AuthField", "AuthField", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("PrintSrc", "PrintSrc", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("ConfigTablesID", "ConfigTablesID", GetType(System.Int32), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("PanelSrc", "PanelSrc", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("XMLSrc", "XMLSrc", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("ReleaseVal", "ReleaseVal", GetType(System.Int32), "ConfigSections", ""))
            pbBag.Properties.Add(New PropertySpec("EditLink", "EditLink", GetType(System.String), "ConfigSections", ""))
            pbBag.Properties("IDConfigSections").IsReadOnly = True
            Return pbBag
        End Function

        ''' <summary>
        ''' A bag of the section row at RowIndex of the data set; a spec whose column the row
        ''' lacks stays empty.
        ''' </summary>
        Public Overloads Function ToPropertyBag(ByRef dsConfigSections As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Dim pbBag As PropertyBag
            If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            If dsConfigSections Is Nothing Then Return pbBag
            Dim dvConfigSections As New DataView(dsConfigSections.Tables(TableIndex))
            If dvConfigSections.Count > RowIndex Then
                For Each spec As PropertySpec In pbBag.Properties
                    If dvConfigSections.Table.Columns.Contains(spec.Key) Then spec.InitializeValues(dvConfigSections(RowIndex)(spec.Key))
                Next
            End If
            Return pbBag
        End Function

    End Class

End Namespace
