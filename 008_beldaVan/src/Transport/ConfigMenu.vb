Imports System.ComponentModel
Imports System.Xml.Serialization
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Base
Imports beldaVan.Core.Support
Imports beldaVan.Cache

Namespace Transport

  '''-----------------------------------------------------------------------------
  ''' <summary>
  ''' Represents the ConfigMenu Class
  ''' </summary>
  '''-----------------------------------------------------------------------------
  <Serializable, XmlRoot("ConfigMenu")> _
  Public Class ConfigMenu
    Inherits Base
    Implements IConvertible


#Region " Public Methods "
    ''' <summary>
    ''' Every record is treated as valid. Each constructor, Fill and every setter call this after
    ''' changing data.
    ''' </summary>
    Public Overrides Sub Validate()
      _Valid = True
    End Sub


    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Constructor.
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Public Sub New()
      MyBase.New("ConfigMenu")
      ' Validate runs last so a new record starts valid. Until filled, LastUpdated holds the time
      ' the object was created.
      Validate()
    End Sub

    Public Sub New(ByRef aCache As CacheManager)
      MyBase.New("ConfigMenu")
      ' The cache is kept only by this overload; the other constructors and FromDataSet's array
      ' entries leave it unset.
      Me.Cache = aCache
      Validate()
    End Sub


    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Constructor that allows all values of the object.
    ''' </summary>
    ''' <param name="IDConfigMenu">The value for the property IDConfigMenu Database Type: int</param>
    ''' <param name="ConfigID">The value for the property ConfigID Database Type: int</param>
    ''' <param name="PortalID">The value for the property PortalID Database Type: int</param>
    ''' <param name="Title">The value for the property Title Database Type: varchar(255)</param>
    ''' <param name="Name">The value for the property Name Database Type: varchar(255)</param>
    ''' <param name="GroupName">The value for the property GroupName Database Type: varchar(255)</param>
    ''' <param name="imgMenu">The value for the property imgMenu Database Type: varchar(255)</param>
    ''' <param name="urlMenu">The value for the property urlMenu Database Type: varchar(255)</param>
    ''' <param name="UserDataString">The value for the property UserDataString Database Type: varchar(255)</param>
    ''' <param name="Description">The value for the property Description Database Type: varchar(510)</param>
    ''' <param name="Release">The value for the property Release Database Type: int</param>
    ''' <param name="LastUpdated">The value for the property LastUpdated Database Type: datetime</param>
    ''' <param name="ConfigFileID">The value for the property ConfigFileID Database Type: int</param>
    '''-----------------------------------------------------------------------------
    Public Sub New(ByVal IDConfigMenu As Integer, ByVal ConfigID As Integer, ByVal PortalID As Integer, ByVal Title As String, ByVal Name As String, ByVal GroupName As String, ByVal imgMenu As String, ByVal urlMenu As String, ByVal UserDataString As String, ByVal Description As String, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal ConfigFileID As Integer)
      ' The fields are assigned directly, so building a record this way raises no change events
      ' and does not mark it dirty.
      MyBase.New("ConfigMenu")

      _IDConfigMenu = IDConfigMenu
      _ConfigID = ConfigID
      _PortalID = PortalID
      _Title = Title
      _Name = Name
      _GroupName = GroupName
      _imgMenu = imgMenu
      _urlMenu = urlMenu
      _UserDataString = UserDataString
      _Description = Description
      _Release = Release
      _LastUpdated = LastUpdated
      _ConfigFileID = ConfigFileID
      Validate()
    End Sub


    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Method for members to fill in values.
    ''' </summary>
    ''' <param name="IDConfigMenu">The value for the property IDConfigMenu Database Type: int</param>
    ''' <param name="ConfigID">The value for the property ConfigID Database Type: int</param>
    ''' <param name="PortalID">The value for the property PortalID Database Type: int</param>
    ''' <param name="Title">The value for the property Title Database Type: varchar(255)</param>
    ''' <param name="Name">The value for the property Name Database Type: varchar(255)</param>
    ''' <param name="GroupName">The value for the property GroupName Database Type: varchar(255)</param>
    ''' <param name="imgMenu">The value for the property imgMenu Database Type: varchar(255)</param>
    ''' <param name="urlMenu">The value for the property urlMenu Database Type: varchar(255)</param>
    ''' <param name="UserDataString">The value for the property UserDataString Database Type: varchar(255)</param>
    ''' <param name="Description">The value for the property Description Database Type: varchar(510)</param>
    ''' <param name="Release">The value for the property Release Database Type: int</param>
    ''' <param name="LastUpdated">The value for the property LastUpdated Database Type: datetime</param>
    ''' <param name="ConfigFileID">The value for the property ConfigFileID Database Type: int</param>
    '''-----------------------------------------------------------------------------
    Public Sub Fill(ByVal IDConfigMenu As Integer, ByVal ConfigID As Integer, ByVal PortalID As Integer, ByVal Title As String, ByVal Name As String, ByVal GroupName As String, ByVal imgMenu As String, ByVal urlMenu As String, ByVal UserDataString As String, ByVal Description As String, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal ConfigFileID As Integer)
      ' Fill writes the fields directly instead of using the setters, so no PropertyChange is
      ' raised and _IsDirty is not set. A record loaded this way starts clean. FromDataSet uses it
      ' for each array entry.
      _IDConfigMenu = IDConfigMenu
      _ConfigID = ConfigID
      _PortalID = PortalID
      _Title = Title
      _Name = Name
      _GroupName = GroupName
      _imgMenu = imgMenu
      _urlMenu = urlMenu
      _UserDataString = UserDataString
      _Description = Description
      _Release = Release
      _LastUpdated = LastUpdated
      _ConfigFileID = ConfigFileID
      Validate()
    End Sub


    ''' <summary>
    ''' The id is returned as text, e.g. id 42 gives "42". An unsaved record gives "0".
    ''' </summary>
    Public Overloads Function ToString() As String
      Return _IDConfigMenu.ToString
    End Function
#End Region

#Region " Public Members "
    ''' <summary>
    ''' Identity is the id alone, and the types must match exactly, so an instance of a derived type
    ''' never equals a ConfigMenu. Two unsaved records, both with id 0, compare equal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
      If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
        Return False
      End If

      Return CType(obj, ConfigMenu).IDConfigMenu = IDConfigMenu
    End Function

#End Region

#Region " Public Properties "
    ''' <summary>
    ''' This is the single setter for the id. IDConfigMenu forwards to it, so the change event is
    ''' always raised under the name "IDConfigMenu" whichever property is used. It is hidden from
    ''' XML and the grid because IDConfigMenu already carries the same value as an attribute.
    ''' </summary>
    <XmlIgnore(), _
    Browsable(False)> _
    Public Overrides Property ID() As Integer
      Get
        Return _IDConfigMenu
      End Get
      Set(ByVal Value As Integer)
        ' Assigning the current value again raises no event and leaves the dirty flag alone. The
        ' event receives the new value before the old one. If Cancel comes back True, the field,
        ' the dirty flag and validity all stay as they were.
        If Not Value = _IDConfigMenu Then
          Dim Cancel As Boolean = False
          'This event can be caught to validate the data being set
          PropertyChange(Me, "IDConfigMenu", Value, _IDConfigMenu, Cancel)
          If Not Cancel Then
            'Set the dirty flag this will cause the data to be persisted
            _IsDirty = True
            _IDConfigMenu = Value
            Validate()
          End If
        End If
      End Set

    End Property

    <XmlAttribute("IDConfigMenu"), _
    Description("The unique id assigned to the record")> _
    Property IDConfigMenu() As Integer
      Get
        Return _IDConfigMenu
      End Get
      Set(ByVal Value As Integer)
        ' Forwarding keeps the event, dirty flag and Validate call in one place.
        ID = Value
      End Set
    End Property

    <XmlAttribute("ConfigID"), _
    Description("")> _
    Public Property ConfigID() As Integer
      Get
        Return _ConfigID
      End Get
      Set(ByVal Value As Integer)
        If Not Value = _ConfigID Then
          Dim Cancel As Boolean = False
          'This event can be caught to validate the data being set
          PropertyChange(Me, "ConfigID", Value, _ConfigID, Cancel)
          If Not Cancel Then
            'Set the dirty flag this will cause the data to be persisted
            _IsDirty = True
            _ConfigID = Value
            Validate()
          End If
        End If
      End Set

    End Property

    <XmlAttribute("PortalID"), _
    Description("")> _
    Public Property PortalID() As Integer
      Get
        Return _PortalID
      End Get
      Set(ByVal Value As Integer)
        If Not Value = _PortalID Then
          Dim Cancel As Boolean = False
          'This event can be caught to validate the data being set
          PropertyChange(Me, "PortalID", Value, _PortalID, Cancel)
          If Not Cancel Then
            'Set the dirty flag this will cause the data to be persisted
            _IsDirty = True
            _PortalID = Value
            Validate()
          End If
        End If
      End Set

    End Property

    <XmlAttribute("Title"), _
    Description("")> _
    Public Property Title() As String
      Get
        Return _Title
      End Get
      Set(ByVal Value As String)
        ' VB string equality treats Nothing and "" as equal, so assigning Nothing while the field
        ' holds "" is a no-op and the field keeps "".
        If Not Value = _Title Then
          Dim Cancel As Boolean = False
          'This event can be caught to validate the data being set
          PropertyChange(Me, "Title", Value, _Title, Cancel)
          If Not Cancel Then
            'Set the dirty flag this will cause the data to be persisted
            _IsDirty = True
            _Title = Value
            Validate()
          End If
        End If
      End Set

    End Property

    <XmlAttribute("Name"), _
    Description("")> _
    Public Property Name() As String
      Get
        Return _Name
      End Get
      Set(ByVal Value As String)
        If Not Value = _Name Then
          Dim Cancel As Boolean = False
          'This event can be caught to validate the data being set
          PropertyChange(Me, "Name", Value, _Name, Cancel)
          If Not Cancel Then
            'Set the dirty flag this will cause the data to be persisted
            _IsDirty = True
            _Name = Value
            Validate()
          End If
        End If
      End Set

    End Property

    <XmlAttribute("GroupName"), _
    Description("")> _
    Public Property GroupName() As String
      Get
        Return _GroupName
      End Get
      Set(ByVal Value As String)
        If Not Value = _GroupName Then
          Dim Cancel As Boolean = False
          'This event can be caught to validate the data being set
          PropertyChange(Me, "GroupName", Value, _GroupName, Cancel)
          If Not Cancel Then
            'Set the dirty flag this will cause the data to be persisted
            _IsDirty = True
            _GroupName = Value
            Validate()
          End If
        End If
      End Set

    End Property

    <XmlAttribute("imgMenu"), _
    Description("")> _
    Public Property imgMenu() As String
      Get
        Return _imgMenu
      End Get
      Set(ByVal Value As String)
        If Not Value = _imgMenu Then
          Dim Cancel As Boolean = False
          'This event can be caught to validate the data being set
          PropertyChange(Me, "imgMenu", Value, _imgMenu, Cancel)
          If Not Cancel Then
            'Set the dirty flag this will cause the data to be persisted
            _IsDirty = True
            _imgMenu = Value
            Validate()
          End If
        End If
      End Set

    End Property

    <XmlAttribute("urlMenu"), _
    Description("")> _
    Public Property urlMenu() As String
      Get
        Return _urlMenu
      End Get
      Set(ByVal Value As String)
        If Not Value = _urlMenu Then
          Dim Cancel As Boolean = False
          'This event can be caught to validate the data being set
          PropertyChange(Me, "urlMenu", Value, _urlMenu, Cancel)
          If Not Cancel Then
            'Set the dirty flag this will cause the data to be persisted
            _IsDirty = True
            _urlMenu = Value
            Validate()
          End If
        End If
      End Set

    End Property

    <XmlAttribute("UserDataString"), _
    Description("")> _
    Public Property UserDataString() As String
      Get
        Return _UserDataString
      End Get
      Set(ByVal Value As String)
        If Not Value = _UserDataString Then
          Dim Cancel As Boolean = False
          'This event can be caught to validate the data being set
          PropertyChange(Me, "UserDataString", Value, _UserDataString, Cancel)
          If Not Cancel Then
            'Set the dirty flag this will cause the data to be persisted
            _IsDirty = True
            _UserDataString = Value
            Validate()
          End If
        End If
      End Set

    End Property

    <XmlAttribute("Description"), _
    Description("")> _
    Public Property Description() As String
      Get
        Return _Description
      End Get
      Set(ByVal Value As String)
        If Not Value = _Description Then
          Dim Cancel As Boolean = False
          'This event can be caught to validate the data being set
          PropertyChange(Me, "Description", Value, _Description, Cancel)
          If Not Cancel Then
            'Set the dirty flag this will cause the data to be persisted
            _IsDirty = True
            _Description = Value
            Validate()
          End If
        End If
      End Set

    End Property

    <XmlAttribute("Release"), _
    Description("")> _
    Public Property Release() As Integer
      Get
        Return _Release
      End Get
      Set(ByVal Value As Integer)
        If Not Value = _Release Then
          Dim Cancel As Boolean = False
          'This event can be caught to validate the data being set
          PropertyChange(Me, "Release", Value, _Release, Cancel)
          If Not Cancel Then
            'Set the dirty flag this will cause the data to be persisted
            _IsDirty = True
            _Release = Value
            Validate()
          End If
        End If
      End Set

    End Property

    <XmlAttribute("LastUpdated"), _
    Description("The last time the record was updated")> _
    Public Property LastUpdated() As Date
      Get
        Return _LastUpdated
      End Get
      Set(ByVal Value As Date)
        If Not Value = _LastUpdated Then
          Dim Cancel As Boolean = False
          'This event can be caught to validate the data being set
          PropertyChange(Me, "LastUpdated", Value, _LastUpdated, Cancel)
          If Not Cancel Then
            'Set the dirty flag this will cause the data to be persisted
            _IsDirty = True
            _LastUpdated = Value
            Validate()
          End If
        End If
      End Set

    End Property

    <XmlAttribute("ConfigFileID"), _
    Description("")> _
    Public Property ConfigFileID() As Integer
      Get
        Return _ConfigFileID
      End Get
      Set(ByVal Value As Integer)
        If Not Value = _ConfigFileID Then
          Dim Cancel As Boolean = False
          'This event can be caught to validate the data being set
          PropertyChange(Me, "ConfigFileID", Value, _ConfigFileID, Cancel)
          If Not Cancel Then
            'Set the dirty flag this will cause the data to be persisted
            _IsDirty = True
            _ConfigFileID = Value
            Validate()
          End If
        End If
      End Set

    End Property

#End Region

#Region " DataSet Methods "

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Converts the object data to a dataset
    ''' </summary>
    ''' <param name="objConfigMenu">Optional, seperate object to get data from.</param>
    ''' <returns>A filled in data set.</returns>
    '''-----------------------------------------------------------------------------
    Public Overloads Function ToDataSet(Optional ByRef objConfigMenu() As ConfigMenu = Nothing) As DataSet
      Try

        Dim dsConfigMenu As DataSet
        Dim objConfigMenu1 As ConfigMenu
        ' dsConfigMenu is handed over unassigned and CreateDataset assigns it through ByRef. If
        ' CreateDataset reports failure, no rows are built and the method falls through to return
        ' Nothing.
        If CreateDataset(dsConfigMenu) Then
          'if only one object is being saved use object's data
          If objConfigMenu Is Nothing Then
            ' With no array given, the row is built from this object's fields. The array branch
            ' below reads through the public getters instead.
            Dim newRow As DataRow = dsConfigMenu.Tables("ConfigMenu").NewRow()
            newRow("IDConfigMenu") = _IDConfigMenu
            newRow("ConfigID") = _ConfigID
            newRow("PortalID") = _PortalID
            newRow("Title") = _Title
            newRow("Name") = _Name
            newRow("GroupName") = _GroupName
            newRow("imgMenu") = _imgMenu
            newRow("urlMenu") = _urlMenu
            newRow("UserDataString") = _UserDataString
            newRow("Description") = _Description
            newRow("Release") = _Release
            newRow("LastUpdated") = _LastUpdated
            newRow("ConfigFileID") = _ConfigFileID
            ' The table's primary key is IDConfigMenu, so adding a second row with an id already
            ' present throws a ConstraintException. The catch block then handles it and no dataset
            ' is returned, so an array holding two records with the same id, such as two unsaved
            ' records with id 0, cannot be converted.
            dsConfigMenu.Tables("ConfigMenu").Rows.Add(newRow)
          Else
            'Fill the dataset from array of objects
            For Each objConfigMenu1 In objConfigMenu
              Dim newRow As DataRow = dsConfigMenu.Tables("ConfigMenu").NewRow()
              ' ID returns the same value as IDConfigMenu.
              newRow("IDConfigMenu") = objConfigMenu1.ID
              newRow("ConfigID") = objConfigMenu1.ConfigID
              newRow("PortalID") = objConfigMenu1.PortalID
              newRow("Title") = objConfigMenu1.Title
              newRow("Name") = objConfigMenu1.Name
              newRow("GroupName") = objConfigMenu1.GroupName
              newRow("imgMenu") = objConfigMenu1.imgMenu
              newRow("urlMenu") = objConfigMenu1.urlMenu
              newRow("UserDataString") = objConfigMenu1.UserDataString
              newRow("Description") = objConfigMenu1.Description
              newRow("Release") = objConfigMenu1.Release
              newRow("LastUpdated") = objConfigMenu1.LastUpdated
              newRow("ConfigFileID") = objConfigMenu1.ConfigFileID
              dsConfigMenu.Tables("ConfigMenu").Rows.Add(newRow)
            Next
          End If
          Return dsConfigMenu
        End If
      Catch exp As Exception
        'Catch the exception and determine where the exception should be thrown.
        If ThrowErrors Then
          RaiseError(Me, exp)
        Else
          ExceptionManager.Publish(exp)
        End If
      End Try
      ' Reached when CreateDataset reports failure or when the catch block returns control.
      Return Nothing
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Fills the object with data from a dataset
    ''' </summary>
    ''' <param name="dsConfigMenu">The DataSet to be filled</param>
    ''' <param name="objConfigMenu">Optional filled object array</param>
    ''' <param name="TableIndex">The table index, defaults to 0</param>
    ''' <returns>Whether the object was filled succesfully</returns>
    '''-----------------------------------------------------------------------------
    Public Overloads Function FromDataSet(ByRef dsConfigMenu As DataSet, _
                       Optional ByRef objConfigMenu() As ConfigMenu = Nothing, _
                       Optional ByVal TableIndex As Integer = 0) As Boolean
      'Must have a valid dataset, table index and row index to extract data from
      If dsConfigMenu Is Nothing Then
        Return False
      End If

      Dim Success As Boolean = True

      Try

        ' A DataView built with no filter shows only current rows, so rows marked as deleted are
        ' neither counted nor copied. A TableIndex outside the table list throws inside the Try
        ' and the method returns False.
        Dim dvConfigMenu As DataView = New DataView(dsConfigMenu.Tables(TableIndex))
        Dim drvConfigMenu As DataRowView
        If dvConfigMenu.Count > 0 Then

          Dim intCount As Integer = 0
          ' Without an array only the first visible row is copied into this object and any further
          ' rows are ignored. The fields are written directly, so no PropertyChange is raised,
          ' _IsDirty is untouched and Validate is not called.
          If objConfigMenu Is Nothing Then

            drvConfigMenu = dvConfigMenu.Item(0)

            ' Each column value is converted implicitly to the field's type. A DBNull in any
            ' column makes the conversion throw, which lands in the catch block with the fields
            ' before it already overwritten, so a failed call can leave this object partly filled.
            _IDConfigMenu = drvConfigMenu("IDConfigMenu")
            _ConfigID = drvConfigMenu("ConfigID")
            _PortalID = drvConfigMenu("PortalID")
            _Title = drvConfigMenu("Title")
            _Name = drvConfigMenu("Name")
            _GroupName = drvConfigMenu("GroupName")
            _imgMenu = drvConfigMenu("imgMenu")
            _urlMenu = drvConfigMenu("urlMenu")
            _UserDataString = drvConfigMenu("UserDataString")
            _Description = drvConfigMenu("Description")
            _Release = drvConfigMenu("Release")
            _LastUpdated = drvConfigMenu("LastUpdated")
            _ConfigFileID = drvConfigMenu("ConfigFileID")

          Else
            ' ReDim replaces the caller's array with a new one sized to the row count, e.g. 3 rows
            ' give indices 0 to 2. Callers who want every row must pass a non-Nothing array, even
            ' an empty one, because Nothing selects the single-object branch above.
            ReDim objConfigMenu(dvConfigMenu.Count - 1)

            For Each drvConfigMenu In dvConfigMenu

              objConfigMenu(intCount) = New ConfigMenu
              objConfigMenu(intCount).Fill(drvConfigMenu("IDConfigMenu"), drvConfigMenu("ConfigID"), drvConfigMenu("PortalID"), drvConfigMenu("Title"), drvConfigMenu("Name"), drvConfigMenu("GroupName"), drvConfigMenu("imgMenu"), drvConfigMenu("urlMenu"), drvConfigMenu("UserDataString"), drvConfigMenu("Description"), drvConfigMenu("Release"), drvConfigMenu("LastUpdated"), drvConfigMenu("ConfigFileID"))
              intCount = intCount + 1
            Next
          End If
        Else
          'No data to fill the object with so delete it if an array was passed in.
          objConfigMenu = Nothing
          Success = False
        End If
      Catch exp As Exception
        'Catch the exception and determine where the exception should be thrown.
        If ThrowErrors Then
          RaiseError(Me, exp)
        Else
          ExceptionManager.Publish(exp)
        End If
        Success = False
      End Try

      Return Success
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Creates an empty dataset with the correct name, tables, and columns.
    ''' </summary>
    ''' <param name="dsConfigMenu">The dataset to be initialized</param>
    ''' <returns>True if successful.</returns>
    '''-----------------------------------------------------------------------------
    Public Function CreateDataset(ByRef dsConfigMenu As DataSet) As Boolean
      'Creates the passed in data set with table and column schema
      Dim Success As Boolean = True

      ' Whatever the reference pointed to is replaced by a new dataset. The column names and types
      ' here are the ones every other conversion method reads and writes.
      Try
        'Create the Dataset object
        dsConfigMenu = New DataSet
        Dim dtConfigMenu As DataTable = dsConfigMenu.Tables.Add("ConfigMenu")

        'Create the columns that make up the tables
        Dim colIDConfigMenu As DataColumn = dtConfigMenu.Columns.Add("IDConfigMenu", Type.GetType("System.Int32"))
        dtConfigMenu.Columns.Add("ConfigID", Type.GetType("System.Int32"))
        dtConfigMenu.Columns.Add("PortalID", Type.GetType("System.Int32"))
        dtConfigMenu.Columns.Add("Title", Type.GetType("System.String"))
        dtConfigMenu.Columns.Add("Name", Type.GetType("System.String"))
        dtConfigMenu.Columns.Add("GroupName", Type.GetType("System.String"))
        dtConfigMenu.Columns.Add("imgMenu", Type.GetType("System.String"))
        dtConfigMenu.Columns.Add("urlMenu", Type.GetType("System.String"))
        dtConfigMenu.Columns.Add("UserDataString", Type.GetType("System.String"))
        dtConfigMenu.Columns.Add("Description", Type.GetType("System.String"))
        dtConfigMenu.Columns.Add("Release", Type.GetType("System.Int32"))
        dtConfigMenu.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
        dtConfigMenu.Columns.Add("ConfigFileID", Type.GetType("System.Int32"))

        'Add the primary key constraint
        dtConfigMenu.PrimaryKey = New DataColumn() {colIDConfigMenu}

      Catch exp As Exception
        'Catch the exception and determine where the exception should be thrown.
        If ThrowErrors Then
          RaiseError(Me, exp)
        Else
          ExceptionManager.Publish(exp)
        End If
        Success = False
      End Try

      Return Success
    End Function

#End Region

#Region " PropertyBag Methods "

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Converts the object to a propertybag
    ''' </summary>
    ''' <param name="objConfigMenu">Optional seperate object to extract the data from</param>
    ''' <returns>The filled property bag</returns>
    '''-----------------------------------------------------------------------------
    Public Overloads Function ToPropertyBag(Optional ByRef objConfigMenu As ConfigMenu = Nothing, _
                       Optional ByVal DefaultProperty As String = Nothing, _
                       Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

      Dim pbBag As PropertyBag
      Try
        ' CreatePropertyBag assigns pbBag through ByRef and returns Nothing on failure, in which
        ' case no values are set.
        If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then
          Return Nothing
        End If

        'Fill the property values
        If objConfigMenu Is Nothing Then
          pbBag.Properties("IDConfigMenu").InitializeValues(_IDConfigMenu)
          pbBag.Properties("ConfigID").InitializeValues(_ConfigID)
          pbBag.Properties("PortalID").InitializeValues(_PortalID)
          pbBag.Properties("Title").InitializeValues(_Title)
          pbBag.Properties("Name").InitializeValues(_Name)
          pbBag.Properties("GroupName").InitializeValues(_GroupName)
          pbBag.Properties("imgMenu").InitializeValues(_imgMenu)
          pbBag.Properties("urlMenu").InitializeValues(_urlMenu)
          pbBag.Properties("UserDataString").InitializeValues(_UserDataString)
          pbBag.Properties("Description").InitializeValues(_Description)
          pbBag.Properties("Release").InitializeValues(_Release)
          pbBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
          pbBag.Properties("ConfigFileID").InitializeValues(_ConfigFileID)
        Else
          pbBag.Properties("IDConfigMenu").InitializeValues(objConfigMenu.IDConfigMenu)
          pbBag.Properties("ConfigID").InitializeValues(objConfigMenu.ConfigID)
          pbBag.Properties("PortalID").InitializeValues(objConfigMenu.PortalID)
          pbBag.Properties("Title").InitializeValues(objConfigMenu.Title)
          pbBag.Properties("Name").InitializeValues(objConfigMenu.Name)
          pbBag.Properties("GroupName").InitializeValues(objConfigMenu.GroupName)
          pbBag.Properties("imgMenu").InitializeValues(objConfigMenu.imgMenu)
          pbBag.Properties("urlMenu").InitializeValues(objConfigMenu.urlMenu)
          pbBag.Properties("UserDataString").InitializeValues(objConfigMenu.UserDataString)
          pbBag.Properties("Description").InitializeValues(objConfigMenu.Description)
          pbBag.Properties("Release").InitializeValues(objConfigMenu.Release)
          pbBag.Properties("LastUpdated").InitializeValues(objConfigMenu.LastUpdated)
          pbBag.Properties("ConfigFileID").InitializeValues(objConfigMenu.ConfigFileID)
        End If

      Catch exp As Exception
        'Catch the exception and determine where the exception should be thrown.
        If ThrowErrors Then
          RaiseError(Me, exp)
        Else
          ExceptionManager.Publish(exp)
        End If
        pbBag = Nothing
      End Try

      Return pbBag
    End Function


    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Converts a dataset to a property bag
    ''' </summary>
    ''' <param name="dsConfigMenu">The dataset to be converted to a property bag</param>
    ''' <param name="RowIndex">The row index to use to fill the property bag with.</param>
    ''' <param name="TableIndex">The table in the dataset to read the row from</param>
    ''' <param name="DefaultProperty">Optional name of the default property to display in the property grid</param>
    ''' <param name="DisplayProperty">Optional value of what the default property should initially be set to.</param>
    ''' <returns>A property bag filled with the project</returns>
    '''-----------------------------------------------------------------------------
    Public Overloads Function ToPropertyBag(ByRef dsConfigMenu As DataSet, _
                       Optional ByVal RowIndex As Integer = 0, _
                       Optional ByVal TableIndex As Integer = 0, _
                       Optional ByVal DefaultProperty As String = Nothing, _
                       Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

      Dim pbBag As PropertyBag
      'Must have a valid dataset, table index and row index to extract data from
      If dsConfigMenu Is Nothing Then
        ' A missing dataset returns an empty bag with IDConfigMenu as the default property,
        ' ignoring DefaultProperty and DisplayProperty.
        Return CreatePropertyBag(pbBag)
      End If

      Dim Success As Boolean = True

      Try
        If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then
          Return Nothing
        End If

        Dim dvConfigMenu As DataView = New DataView(dsConfigMenu.Tables(TableIndex))
        Dim drvConfigMenu As DataRowView
        ' When RowIndex is past the last row, the bag is returned with its specs but no values
        ' initialized. A negative RowIndex passes this test but fails in Item and ends in the
        ' catch block with Nothing returned.
        If dvConfigMenu.Count > RowIndex Then

          drvConfigMenu = dvConfigMenu.Item(RowIndex)
          pbBag.Properties("IDConfigMenu").InitializeValues(drvConfigMenu("IDConfigMenu"))
          pbBag.Properties("ConfigID").InitializeValues(drvConfigMenu("ConfigID"))
          pbBag.Properties("PortalID").InitializeValues(drvConfigMenu("PortalID"))
          pbBag.Properties("Title").InitializeValues(drvConfigMenu("Title"))
          pbBag.Properties("Name").InitializeValues(drvConfigMenu("Name"))
          pbBag.Properties("GroupName").InitializeValues(drvConfigMenu("GroupName"))
          pbBag.Properties("imgMenu").InitializeValues(drvConfigMenu("imgMenu"))
          pbBag.Properties("urlMenu").InitializeValues(drvConfigMenu("urlMenu"))
          pbBag.Properties("UserDataString").InitializeValues(drvConfigMenu("UserDataString"))
          pbBag.Properties("Description").InitializeValues(drvConfigMenu("Description"))
          pbBag.Properties("Release").InitializeValues(drvConfigMenu("Release"))
          pbBag.Properties("LastUpdated").InitializeValues(drvConfigMenu("LastUpdated"))
          pbBag.Properties("ConfigFileID").InitializeValues(drvConfigMenu("ConfigFileID"))

        End If

      Catch exp As Exception
        'Catch the exception and determine where the exception should be thrown.
        If ThrowErrors Then
          RaiseError(Me, exp)
        Else
          ExceptionManager.Publish(exp)
        End If
        pbBag = Nothing
      End Try
      Return pbBag
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Converts a dataset to a read only property bag for use in displaying preview information
    ''' </summary>
    ''' <param name="dsConfigMenu">The dataset to be converted to a property bag</param>
    ''' <param name="RowIndex">The row index to use to fill the property bag with.</param>
    ''' <param name="TableIndex">The table in the dataset to read the row from</param>
    ''' <param name="DefaultProperty">Optional name of the default property to display in the property grid</param>
    ''' <param name="DisplayProperty">Optional value of what the default property should initially be set to.</param>
    ''' <returns>A property bag filled with the project</returns>
    '''-----------------------------------------------------------------------------
    Public Function ToPreviewBag(ByRef dsConfigMenu As DataSet, _
                       Optional ByVal RowIndex As Integer = 0, _
                       Optional ByVal TableIndex As Integer = 0, _
                       Optional ByVal DefaultProperty As String = Nothing, _
                       Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

      Dim pbBag As PropertyBag
      'Must have a valid dataset, table index and row index to extract data from
      If dsConfigMenu Is Nothing Then
        ' A missing dataset returns an empty bag from CreatePropertyBag, which ignores
        ' DefaultProperty and DisplayProperty and is not marked read-only.
        Return CreatePropertyBag(pbBag)
      End If

      Dim Success As Boolean = True

      Try
        If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
          Return Nothing
        End If
        Dim dvConfigMenu As DataView = New DataView(dsConfigMenu.Tables(TableIndex))
        Dim drvConfigMenu As DataRowView
        If dvConfigMenu.Count > RowIndex Then

          drvConfigMenu = dvConfigMenu.Item(RowIndex)
          pbBag.Properties("IDConfigMenu").InitializeValues(drvConfigMenu("IDConfigMenu"))
          pbBag.Properties("ConfigID").InitializeValues(drvConfigMenu("ConfigID"))
          pbBag.Properties("PortalID").InitializeValues(drvConfigMenu("PortalID"))
          pbBag.Properties("Title").InitializeValues(drvConfigMenu("Title"))
          pbBag.Properties("Name").InitializeValues(drvConfigMenu("Name"))
          pbBag.Properties("GroupName").InitializeValues(drvConfigMenu("GroupName"))
          pbBag.Properties("imgMenu").InitializeValues(drvConfigMenu("imgMenu"))
          pbBag.Properties("urlMenu").InitializeValues(drvConfigMenu("urlMenu"))
          pbBag.Properties("UserDataString").InitializeValues(drvConfigMenu("UserDataString"))
          pbBag.Properties("Description").InitializeValues(drvConfigMenu("Description"))
          pbBag.Properties("Release").InitializeValues(drvConfigMenu("Release"))
          pbBag.Properties("LastUpdated").InitializeValues(drvConfigMenu("LastUpdated"))
          pbBag.Properties("ConfigFileID").InitializeValues(drvConfigMenu("ConfigFileID"))

        End If

      Catch exp As Exception
        'Catch the exception and determine where the exception should be thrown.
        If ThrowErrors Then
          RaiseError(Me, exp)
        Else
          ExceptionManager.Publish(exp)
        End If
        pbBag = Nothing
      End Try
      Return pbBag
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Converts the dataset data into a hashtable of read only property bags
    ''' </summary>
    ''' <param name="dsConfigMenu">The dataset parameter for the property bags</param>
    ''' <param name="TableIndex">The optional table index to use.  Defaults to the first one</param>
    ''' <param name="DefaultProperty">The optional default property.</param>
    ''' <param name="DisplayProperty">The optional property to set the default property to. <remarks>If a default property is passed, then this should be passed as well</remarks></param>
    ''' <returns>The hashtable that contains all the property bags</returns>
    '''-----------------------------------------------------------------------------
    Public Function ToPreviewBags(ByRef dsConfigMenu As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, _
                       Optional ByVal DefaultProperty As String = Nothing, _
                       Optional ByVal DisplayProperty As String = Nothing) As Hashtable

      ' The result maps each read-only bag to its display text. A missing dataset gives an empty
      ' Hashtable rather than Nothing.
      Dim hshTemp As New Hashtable
      If dsConfigMenu Is Nothing Then
        Return hshTemp
      End If
      Try
        Dim dvConfigMenu As New DataView(dsConfigMenu.Tables(TableIndex))
        Dim drvConfigMenu As DataRowView
        Dim pbBag As PropertyBag
        For Each drvConfigMenu In dvConfigMenu
          ' CreatePreviewBag assigns a new bag on every pass, which is required because each bag
          ' becomes a key of its own. A failure here returns Nothing and discards the bags already
          ' built, while an exception instead yields an empty Hashtable.
          If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
            Return Nothing
          End If

          pbBag.Properties("IDConfigMenu").InitializeValues(drvConfigMenu("IDConfigMenu"))
          pbBag.Properties("ConfigID").InitializeValues(drvConfigMenu("ConfigID"))
          pbBag.Properties("PortalID").InitializeValues(drvConfigMenu("PortalID"))
          pbBag.Properties("Title").InitializeValues(drvConfigMenu("Title"))
          pbBag.Properties("Name").InitializeValues(drvConfigMenu("Name"))
          pbBag.Properties("GroupName").InitializeValues(drvConfigMenu("GroupName"))
          pbBag.Properties("imgMenu").InitializeValues(drvConfigMenu("imgMenu"))
          pbBag.Properties("urlMenu").InitializeValues(drvConfigMenu("urlMenu"))
          pbBag.Properties("UserDataString").InitializeValues(drvConfigMenu("UserDataString"))
          pbBag.Properties("Description").InitializeValues(drvConfigMenu("Description"))
          pbBag.Properties("Release").InitializeValues(drvConfigMenu("Release"))
          pbBag.Properties("LastUpdated").InitializeValues(drvConfigMenu("LastUpdated"))
          pbBag.Properties("ConfigFileID").InitializeValues(drvConfigMenu("ConfigFileID"))

          ' The id is converted to text for the lookup, e.g. id 7 looks up key "7". When that key
          ' is present, the display value comes from that entry's value. Otherwise, and whenever
          ' aHash is Nothing, the record's Title is used.
          If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drvConfigMenu("IDConfigMenu"))) Then
            hshTemp.Add(pbBag, aHash(CStr(drvConfigMenu("IDConfigMenu"))).value)
          Else
            hshTemp.Add(pbBag, drvConfigMenu("Title"))
          End If
        Next
      Catch exp As Exception
        'Catch the exception and determine where the exception should be thrown.
        If ThrowErrors Then
          RaiseError(Me, exp)
        Else
          ExceptionManager.Publish(exp)
        End If
        hshTemp = New Hashtable
      End Try
      Return hshTemp
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Fills the object with data from a propertybag
    ''' </summary>
    ''' <param name="pbConfigMenu">The propertybag to be used to fill the object</param>
    ''' <param name="objConfigMenu">Optional seperate object to fill</param>
    ''' <param name="CreateIfNothing">Whether to create the passed in object or use the object</param>
    ''' <returns>Whether the object was created succesfully</returns>
    '''-----------------------------------------------------------------------------
    Public Function FromPropertyBag(ByRef pbConfigMenu As PropertyBag, _
                       Optional ByRef objConfigMenu As ConfigMenu = Nothing, _
                       Optional ByVal CreateIfNothing As Boolean = False) As Boolean
      'Must have a valid property bag to extract data from
      If pbConfigMenu Is Nothing Then
        Return False
      End If

      Dim Success As Boolean = True

      Try
        ' When CreateIfNothing is set and no object was passed, the new instance is stored back
        ' into the caller's variable through ByRef and filled through its setters below. Both
        ' operands of And are evaluated, which is harmless here.
        If CreateIfNothing And objConfigMenu Is Nothing Then
          objConfigMenu = New ConfigMenu
        End If

        ' With no target object, this instance is filled by writing its fields directly, so no
        ' change event fires and the dirty flag stays as it was.
        If objConfigMenu Is Nothing Then

          _IDConfigMenu = pbConfigMenu.Properties("IDConfigMenu").Value
          ' ConfigID, PortalID and ConfigFileID are read through RawValue.ToInt32, while the other
          ' fields use Value. An exception on any line leaves the fields before it already
          ' changed.
          _ConfigID = pbConfigMenu.Properties("ConfigID").RawValue.ToInt32
          _PortalID = pbConfigMenu.Properties("PortalID").RawValue.ToInt32
          _Title = pbConfigMenu.Properties("Title").Value
          _Name = pbConfigMenu.Properties("Name").Value
          _GroupName = pbConfigMenu.Properties("GroupName").Value
          _imgMenu = pbConfigMenu.Properties("imgMenu").Value
          _urlMenu = pbConfigMenu.Properties("urlMenu").Value
          _UserDataString = pbConfigMenu.Properties("UserDataString").Value
          _Description = pbConfigMenu.Properties("Description").Value
          _Release = pbConfigMenu.Properties("Release").Value
          _LastUpdated = pbConfigMenu.Properties("LastUpdated").Value
          _ConfigFileID = pbConfigMenu.Properties("ConfigFileID").RawValue.ToInt32

        Else

          ' Filling another object goes through its public setters, so each changed value raises
          ' PropertyChange and marks that object dirty. A cancelled change keeps that one field
          ' and the remaining fields are still assigned. Setting IDConfigMenu routes through the
          ' ID setter.
          objConfigMenu.IDConfigMenu = pbConfigMenu.Properties("IDConfigMenu").Value
          objConfigMenu.ConfigID = pbConfigMenu.Properties("ConfigID").RawValue.ToInt32
          objConfigMenu.PortalID = pbConfigMenu.Properties("PortalID").RawValue.ToInt32
          objConfigMenu.Title = pbConfigMenu.Properties("Title").Value
          objConfigMenu.Name = pbConfigMenu.Properties("Name").Value
          objConfigMenu.GroupName = pbConfigMenu.Properties("GroupName").Value
          objConfigMenu.imgMenu = pbConfigMenu.Properties("imgMenu").Value
          objConfigMenu.urlMenu = pbConfigMenu.Properties("urlMenu").Value
          objConfigMenu.UserDataString = pbConfigMenu.Properties("UserDataString").Value
          objConfigMenu.Description = pbConfigMenu.Properties("Description").Value
          objConfigMenu.Release = pbConfigMenu.Properties("Release").Value
          objConfigMenu.LastUpdated = pbConfigMenu.Properties("LastUpdated").Value
          objConfigMenu.ConfigFileID = pbConfigMenu.Properties("ConfigFileID").RawValue.ToInt32

        End If
      Catch exp As Exception
        'Catch the exception and determine where the exception should be thrown.
        If ThrowErrors Then
          RaiseError(Me, exp)
        Else
          ExceptionManager.Publish(exp)
        End If
        Success = False
      End Try
      Return Success
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Creates a new property bag with the correct columns so it can display itself
    ''' in a property grid.
    ''' </summary>
    ''' <param name="pbBag">Reference to the PropertyBag to be updated.</param>
    ''' <param name="DefaultProperty">Name of the default property default is ConfigMenu.</param>
    ''' <param name="DisplayProperty">Optional name of the property to be displayed 
    '''   in the default property row, ie the objects name.</param>
    ''' <returns>The propertybag passed in with the columns set.</returns>
    '''-----------------------------------------------------------------------------
    Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, _
                       Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
      Try
        pbBag = New PropertyBag()

        'Create the Properties
        Dim pscSpec As PropertySpec
        ' Each lookup in Properties needs the key registered in LoadProperties. The id spec is
        ' read-only so the grid never edits the key.
        pscSpec = New PropertySpec("IDConfigMenu", Me.Properties("IDConfigMenu").Title, GetType(Integer), Me.Properties("IDConfigMenu").Category, Me.Properties("IDConfigMenu").Description)
        pscSpec.IsReadOnly = True
        pbBag.DisplayProperty = DisplayProperty
        ' Without a DefaultProperty the grid selects the id row. DisplayProperty is passed through
        ' as given, including Nothing.
        If DefaultProperty Is Nothing Then
          pbBag.DefaultProperty = "IDConfigMenu"
        Else
          pbBag.DefaultProperty = DefaultProperty
        End If
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertySpec("ConfigID", Me.Properties("ConfigID").Title, GetType(Integer), Me.Properties("ConfigID").Category, Me.Properties("ConfigID").Description)
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(Integer), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertyTextSpec("Title", Me.Properties("Title").Title, GetType(String), Me.Properties("Title").Category, Me.Properties("Title").Description, True)
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertyTextSpec("Name", Me.Properties("Name").Title, GetType(String), Me.Properties("Name").Category, Me.Properties("Name").Description, True)
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertyTextSpec("GroupName", Me.Properties("GroupName").Title, GetType(String), Me.Properties("GroupName").Category, Me.Properties("GroupName").Description, True)
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertyTextSpec("imgMenu", Me.Properties("imgMenu").Title, GetType(String), Me.Properties("imgMenu").Category, Me.Properties("imgMenu").Description, True)
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertyTextSpec("urlMenu", Me.Properties("urlMenu").Title, GetType(String), Me.Properties("urlMenu").Category, Me.Properties("urlMenu").Description, True)
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertyTextSpec("UserDataString", Me.Properties("UserDataString").Title, GetType(String), Me.Properties("UserDataString").Category, Me.Properties("UserDataString").Description, True)
        pbBag.Properties.Add(pscSpec)

        ' Description uses the HTML spec, while the other text fields use the plain text spec.
        pscSpec = New PropertyHTMLSpec("Description", Me.Properties("Description").Title, GetType(String), Me.Properties("Description").Category, Me.Properties("Description").Description, True)
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertySpec("Release", Me.Properties("Release").Title, GetType(Integer), Me.Properties("Release").Category, Me.Properties("Release").Description)
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(Date), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertySpec("ConfigFileID", Me.Properties("ConfigFileID").Title, GetType(Integer), Me.Properties("ConfigFileID").Category, Me.Properties("ConfigFileID").Description)
        pbBag.Properties.Add(pscSpec)

      Catch exp As Exception
        'Catch the exception and determine where the exception should be thrown.
        If ThrowErrors Then
          RaiseError(Me, exp)
        Else
          ExceptionManager.Publish(exp)
        End If
        pbBag = Nothing
      End Try
      Return pbBag
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Creates a new property bag with the correct columns so it can display itself
    ''' in a property grid.
    ''' </summary>
    ''' <param name="pbBag">Reference to the PropertyBag to be updated.</param>
    ''' <param name="IsReadOnly">Boolean representing if the properties should be readonly</param>
    ''' <param name="DefaultProperty">Name of the default property default is ConfigMenu.</param>
    ''' <param name="DisplayProperty">Optional name of the property to be displayed 
    '''   in the default property row, ie the objects name.</param>
    ''' <returns>The propertybag passed in with the columns set.</returns>
    '''-----------------------------------------------------------------------------
    Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, _
                       Optional ByVal IsReadOnly As Boolean = True, _
                       Optional ByVal DefaultProperty As String = Nothing, _
                       Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
      Try
        pbBag = New PropertyBag()

        'Create the Properties
        Dim pscSpec As PropertySpec

        pscSpec = New PropertySpec("IDConfigMenu", Me.Properties("IDConfigMenu").Title, GetType(Integer), Me.Properties("IDConfigMenu").Category, Me.Properties("IDConfigMenu").Description)
        pscSpec.IsReadOnly = True
        pbBag.DisplayProperty = DisplayProperty
        If DefaultProperty Is Nothing Then
          pbBag.DefaultProperty = "IDConfigMenu"
        Else
          pbBag.DefaultProperty = DefaultProperty
        End If
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertySpec("ConfigID", Me.Properties("ConfigID").Title, GetType(Integer), Me.Properties("ConfigID").Category, Me.Properties("ConfigID").Description)
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(Integer), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertyTextSpec("Title", Me.Properties("Title").Title, GetType(String), Me.Properties("Title").Category, Me.Properties("Title").Description, True)
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertyTextSpec("Name", Me.Properties("Name").Title, GetType(String), Me.Properties("Name").Category, Me.Properties("Name").Description, True)
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertyTextSpec("GroupName", Me.Properties("GroupName").Title, GetType(String), Me.Properties("GroupName").Category, Me.Properties("GroupName").Description, True)
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertyTextSpec("imgMenu", Me.Properties("imgMenu").Title, GetType(String), Me.Properties("imgMenu").Category, Me.Properties("imgMenu").Description, True)
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertyTextSpec("urlMenu", Me.Properties("urlMenu").Title, GetType(String), Me.Properties("urlMenu").Category, Me.Properties("urlMenu").Description, True)
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertyTextSpec("UserDataString", Me.Properties("UserDataString").Title, GetType(String), Me.Properties("UserDataString").Category, Me.Properties("UserDataString").Description, True)
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertyHTMLSpec("Description", Me.Properties("Description").Title, GetType(String), Me.Properties("Description").Category, Me.Properties("Description").Description, True)
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertySpec("Release", Me.Properties("Release").Title, GetType(Integer), Me.Properties("Release").Category, Me.Properties("Release").Description)
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(Date), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
        pbBag.Properties.Add(pscSpec)

        pscSpec = New PropertySpec("ConfigFileID", Me.Properties("ConfigFileID").Title, GetType(Integer), Me.Properties("ConfigFileID").Category, Me.Properties("ConfigFileID").Description)
        pbBag.Properties.Add(pscSpec)

        ' The read-only flag is applied after every spec has been added. This spec list must stay
        ' identical to CreatePropertyBag, since both feed the same fill code.
        pbBag.IsReadOnly = IsReadOnly

      Catch exp As Exception
        'Catch the exception and determine where the exception should be thrown.
        If ThrowErrors Then
          RaiseError(Me, exp)
        Else
          ExceptionManager.Publish(exp)
        End If
        pbBag = Nothing
      End Try
      Return pbBag
    End Function
#End Region

#Region " Private Members "
    ''Holds the data for the property IDConfigMenu
    Private _IDConfigMenu As Integer = 0
    ''Holds the data for the property ConfigID
    Private _ConfigID As Integer = 0
    ''Holds the data for the property PortalID
    Private _PortalID As Integer = 0
    ''Holds the data for the property Title
    Private _Title As String = ""
    ''Holds the data for the property Name
    Private _Name As String = ""
    ''Holds the data for the property GroupName
    Private _GroupName As String = ""
    ''Holds the data for the property imgMenu
    Private _imgMenu As String = ""
    ''Holds the data for the property urlMenu
    Private _urlMenu As String = ""
    ''Holds the data for the property UserDataString
    Private _UserDataString As String = ""
    ''Holds the data for the property Description
    Private _Description As String = ""
    ''Holds the data for the property Release
    Private _Release As Integer = 0
    ''Holds the data for the property LastUpdated
    Private _LastUpdated As Date = Now
    ''Holds the data for the property ConfigFileID
    Private _ConfigFileID As Integer = 0
#End Region

#Region " OnPropertyChange"


    ''' <summary>
    ''' These keys must match the names used by CreatePropertyBag, CreatePreviewBag and the fill
    ''' methods, because those look titles, categories and descriptions up by the same strings.
    ''' Release is shown to users under the title "Status".
    ''' </summary>
    Protected Overloads Overrides Sub LoadProperties()

      Properties.Add("IDConfigMenu", New PropertyDefinition("IDConfigMenu"))
      Properties.Add("ConfigID", New PropertyDefinition("ConfigID"))
      Properties.Add("PortalID", New PropertyDefinition("PortalID", "Portal", "The portal the item applies too", "Detailed Information"))
      Properties.Add("Title", New PropertyDefinition("Title", "Title", "The title of the item", "General Information"))
      Properties.Add("Name", New PropertyDefinition("Name"))
      Properties.Add("GroupName", New PropertyDefinition("GroupName"))
      Properties.Add("imgMenu", New PropertyDefinition("imgMenu"))
      Properties.Add("urlMenu", New PropertyDefinition("urlMenu"))
      Properties.Add("UserDataString", New PropertyDefinition("UserDataString"))
      Properties.Add("Description", New PropertyDefinition("Description", "Description", "The description to be displayed for certain lists", "Display Information"))
      Properties.Add("Release", New PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
      Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
      Properties.Add("ConfigFileID", New PropertyDefinition("ConfigFileID"))

    End Sub


#End Region

#Region " IConvertible Members "

    Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
      Return TypeCode.Object
    End Function

    ''' <summary>
    ''' Only a positive id converts to True, so an unsaved record with id 0, or a negative id, gives
    ''' False.
    ''' </summary>
    Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
      If _IDConfigMenu > 0 Then Return True
      Return False
    End Function

    ''' <summary>
    ''' Convert.ToByte throws OverflowException for ids outside 0 to 255, e.g. id 300. The other
    ''' narrow conversions below fail the same way outside their ranges: Int16 covers -32768 to
    ''' 32767, SByte covers -128 to 127, and the unsigned types reject any negative id.
    ''' </summary>
    Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
      Return Convert.ToByte(_IDConfigMenu)
    End Function

    ''' <summary>
    ''' The id is taken as a character code, e.g. 65 gives "A". A negative id or one above 65535
    ''' throws.
    ''' </summary>
    Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
      Return Convert.ToChar(_IDConfigMenu)
    End Function

    ''' <summary>
    ''' This is the only conversion that does not use the id; it returns the last update time.
    ''' </summary>
    Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
      Return _LastUpdated
    End Function

    Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
      Return Convert.ToDecimal(_IDConfigMenu)
    End Function

    Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
      Return Convert.ToDouble(_IDConfigMenu)
    End Function

    Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
      Return Convert.ToInt16(_IDConfigMenu)
    End Function


    Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
      Return _IDConfigMenu
    End Function

    Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
      Return Convert.ToInt64(_IDConfigMenu)
    End Function

    Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
      Return Convert.ToSByte(_IDConfigMenu)
    End Function

    Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
      Return Convert.ToSingle(_IDConfigMenu)
    End Function


    ''' <summary>
    ''' This matches ToString() without arguments; the provider is not used.
    ''' </summary>
    Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
      Return Convert.ToString(_IDConfigMenu)
    End Function

    ''' <summary>
    ''' The target type is applied to the id, e.g. String gives "42" for id 42. The provider
    ''' argument is ignored here and in every conversion of this region.
    ''' </summary>
    Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
      Return Convert.ChangeType(_IDConfigMenu, conversionType)
    End Function

    Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
      Return Convert.ToUInt16(_IDConfigMenu)
    End Function

    Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
      Return Convert.ToUInt32(_IDConfigMenu)
    End Function

    Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
      Return Convert.ToUInt64(_IDConfigMenu)
    End Function

#End Region

  End Class


End Namespace
