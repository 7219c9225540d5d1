' Holds one tab-link record as an object and moves it between four shapes: typed fields behind
' change-notifying properties, an ADO.NET DataSet with a single "TabLink" table, PropertyBag
' objects for editing or read-only preview, and IConvertible conversions, nearly all of which
' return the record ID. CreateDataset defines the table schema that ToDataSet fills and
' FromDataSet reads. CreatePropertyBag and CreatePreviewBag build the bag layout from the metadata
' that LoadProperties registers, and the To and From bag methods fill or read that layout by the
' same fifteen property names. Most of these methods work either on this instance or on an
' instance or array passed by reference, chosen by whether that argument is Nothing. The DataSet
' and bag methods catch their own failures, publish them through ExceptionManager, and return
' False, Nothing or an empty table instead of throwing.
Imports beldaVan
Imports beldaVan.Transport
Imports beldaVan.Core
Imports beldaVan.Core.Support
Imports beldaVan.Cache
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.ComponentModel

Namespace Transport
''' <summary>
''' Serializable with an XmlRoot, so instances can go through binary or XML serialization. Each
''' public property is written as an XML attribute of the same name, and the inherited ID is
''' excluded with XmlIgnore so the key appears only once, as IDTabLink.
''' </summary>
<Serializable(), XmlRoot("TabLink")> Public Class TabLink
    Inherits Base
    Implements IConvertible

    #Region "Class Specific Declarations"

        ''' <summary>
        ''' All fifteen fields appear in the same order in the full constructor, Fill, the DataSet
        ''' columns, the bag specs and LoadProperties, and each is named there by a literal string.
        ''' Renaming or adding a field means updating every one of those lists.
        ''' </summary>
        Private _IDTabLink As Integer = 0
        Private _TabID As Integer = 0
        Private _TabListID As Integer = 0
        ''' <summary>
        ''' The string fields start as empty strings, not Nothing, so a default instance writes ""
        ''' into the DataSet string columns.
        ''' </summary>
        Private _AltTitle As String = ""
        Private _Sort As Integer = 0
        Private _Release As Integer = 0
        ''' <summary>
        ''' Set from Now when each instance is built, so a new TabLink carries its creation time
        ''' until the full constructor, Fill or a From method overwrites it.
        ''' </summary>
        Private _LastUpdated As Date = Now
        Private _DividerHeight As Integer = 0
        Private _DividerColor As String = ""
        Private _preHTML As String = ""
        Private _postHTML As String = ""
        Private _TabCssOff As String = ""
        Private _TabCssOn As String = ""
        Private _DefaultItemCssOff As String = ""
        Private _DefaultItemCssOn As String = ""

    #End Region

    #Region " Void Validate() "

        ''' <summary>
        ''' Checks no field: _Valid is set True unconditionally, so the calls from the constructors,
        ''' Fill and every setter always leave the object marked valid.
        ''' </summary>
        Overrides Sub Validate()
            _Valid = True
        End Sub

    #End Region

    #Region " Constructors "

        ''' <summary>
        ''' Default instance with all numbers 0 and all strings empty. FromDataSet and
        ''' FromPropertyBag create the objects they fill this way.
        ''' </summary>
        Public Sub New()
            ' The base class receives the name "TabLink", the same text used for the DataSet table
            ' and the XML root.
            MyBase.New("TabLink")
            Validate()
        End Sub


        ''' <summary>
        ''' Same defaults as the parameterless constructor, with the given CacheManager stored in
        ''' the inherited Cache member.
        ''' </summary>
        Public Sub New(ByRef aCache As CacheManager)
            MyBase.New("TabLink")
            Cache = aCache
            Validate()
        End Sub


        ''' <summary>
        ''' Sets every field straight from the arguments and bypasses the property setters, so no
        ''' PropertyChange is raised and _IsDirty is not touched. The argument order matches Fill
        ''' and the DataSet column order.
        ''' </summary>
        Public Sub New(IDTabLink As Integer, TabID As Integer, TabListID As Integer, AltTitle As String, Sort As Integer, Release As Integer, LastUpdated As Date, DividerHeight As Integer, DividerColor As String, preHTML As String, postHTML As String, TabCssOff As String, TabCssOn As String, DefaultItemCssOff As String, DefaultItemCssOn As String)
            MyBase.New("TabLink")
                _IDTabLink = IDTabLink
                _TabID = TabID
                _TabListID = TabListID
                _AltTitle = AltTitle
                _Sort = Sort
                _Release = Release
                _LastUpdated = LastUpdated
                _DividerHeight = DividerHeight
                _DividerColor = DividerColor
                _preHTML = preHTML
                _postHTML = postHTML
                _TabCssOff = TabCssOff
                _TabCssOn = TabCssOn
                _DefaultItemCssOff = DefaultItemCssOff
                _DefaultItemCssOn = DefaultItemCssOn
            Validate()
        End Sub

    #End Region

    #Region " Function Fill "

        ''' <summary>
        ''' Overwrites all fifteen fields directly, like the full constructor, with no change
        ''' notification and no dirty flag. FromDataSet uses it to load each array element from one
        ''' row.
        ''' </summary>
        Public Sub Fill(IDTabLink As Integer, TabID As Integer, TabListID As Integer, AltTitle As String, Sort As Integer, Release As Integer, LastUpdated As Date, DividerHeight As Integer, DividerColor As String, preHTML As String, postHTML As String, TabCssOff As String, TabCssOn As String, DefaultItemCssOff As String, DefaultItemCssOn As String)
            _IDTabLink = IDTabLink
            _TabID = TabID
            _TabListID = TabListID
            _AltTitle = AltTitle
            _Sort = Sort
            _Release = Release
            _LastUpdated = LastUpdated
            _DividerHeight = DividerHeight
            _DividerColor = DividerColor
            _preHTML = preHTML
            _postHTML = postHTML
            _TabCssOff = TabCssOff
            _TabCssOn = TabCssOn
            _DefaultItemCssOff = DefaultItemCssOff
            _DefaultItemCssOn = DefaultItemCssOn
            Validate()
        End Sub

    #End Region

    #Region "Function ToString"

        ''' <summary>
        ''' Returns only the key, so a record with ID 42 prints as "42". The IFormatProvider
        ''' overload further down gives the same text.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return _IDTabLink.ToString
        End Function
    #End Region

    #Region "Function Equals"

        ''' <summary>
        ''' Two TabLinks are equal when their runtime types are identical and their IDTabLink values
        ''' match. Every other field is ignored, so two records with ID 5 but different titles
        ''' compare equal.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean

            'Check for Nothing Objects
            If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
                Return False
            End If

            ' The type check above ensures this cast succeeds.
            Return CType(obj, TabLink).IDTabLink = IDTabLink

        End Function

    #End Region

    #Region " Properties "

    ''' <summary>
    ''' Hidden from property grids and from XML. IDTabLink is the visible, serialized face of the
    ''' same field and writes through this setter.
    ''' </summary>
    <XmlIgnore(), Browsable(False)> _
    Public Overrides Property ID() As Integer
        Get
            Return _IDTabLink
        End Get
        Set(ByVal Value As Integer)
            ' Assigning the current value does nothing: no notice, no dirty flag. The new value is
            ' stored only when cancel is still False after PropertyChange, so a listener that
            ' sets it keeps the old value.
            If Not Value = _IDTabLink Then
                Dim cancel As Boolean = False
                ' The change is reported under the name "IDTabLink", not "ID", with the new value
                ' first and the current value second.
                PropertyChange(Me, "IDTabLink", Value, _IDTabLink, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _IDTabLink = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    <Description("The unique id assigned to the record"), XmlAttribute("IDTabLink")> _
	Public Property IDTabLink() As Integer
		Get
			Return _IDTabLink
		End Get
		Set(Value As Integer)
            ' Routing through ID gives both names one shared change check, one notification and
            ' one dirty flag.
            ID = Value
		End Set
	End Property
    <Description(""), XmlAttribute("TabID")> _
	Public Property TabID() As Integer
		Get
			Return _TabID
		End Get
		Set(Value As Integer)
            ' Every setter below follows the same guarded pattern. An equal value is ignored;
            ' otherwise PropertyChange gets the property name, the new value and the old value.
            ' The field changes and _IsDirty is set only if cancel comes back False. For example,
            ' setting TabID from 3 to 3 does nothing, while setting it from 3 to 4 notifies and
            ' marks the object dirty.
            If Not Value = _TabID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "TabID", Value, _TabID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _TabID = Value
                    Validate()
                End If
            End If
		End Set
	End Property
    <Description(""), XmlAttribute("TabListID")> _
	Public Property TabListID() As Integer
		Get
			Return _TabListID
		End Get
		Set(Value As Integer)
            If Not Value = _TabListID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "TabListID", Value, _TabListID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _TabListID = Value
                    Validate()
                End If
            End If
		End Set
	End Property
    <XmlAttribute("AltTitle"), Description("")> _
	Public Property AltTitle() As String
		Get
			Return _AltTitle
		End Get
		Set(Value As String)
            ' VB's = operator treats Nothing and "" as equal strings, so assigning Nothing to an
            ' empty AltTitle counts as no change and raises nothing.
            If Not Value = _AltTitle Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "AltTitle", Value, _AltTitle, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _AltTitle = Value
                    Validate()
                End If
            End If
		End Set
	End Property
    <Description(""), XmlAttribute("Sort")> _
	Public Property Sort() As Integer
		Get
			Return _Sort
		End Get
		Set(Value As Integer)
            If Not Value = _Sort Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "Sort", Value, _Sort, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _Sort = Value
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
		Set(Value As Integer)
            If Not Value = _Release Then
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
    <Description("The last time the record was updated"), XmlAttribute("LastUpdated")> _
	Public Property LastUpdated() As Date
		Get
			Return _LastUpdated
		End Get
		Set(Value As Date)
            ' Date values compare by ticks, so a value that differs only by milliseconds still
            ' counts as a change.
            If Not Value = _LastUpdated Then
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
    <Description(""), XmlAttribute("DividerHeight")> _
	Public Property DividerHeight() As Integer
		Get
			Return _DividerHeight
		End Get
		Set(Value As Integer)
            If Not Value = _DividerHeight Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "DividerHeight", Value, _DividerHeight, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _DividerHeight = Value
                    Validate()
                End If
            End If
		End Set
	End Property
    <Description(""), XmlAttribute("DividerColor")> _
	Public Property DividerColor() As String
		Get
			Return _DividerColor
		End Get
		Set(Value As String)
            If Not Value = _DividerColor Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "DividerColor", Value, _DividerColor, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _DividerColor = Value
                    Validate()
                End If
            End If
		End Set
	End Property
    <Description(""), XmlAttribute("preHTML")> _
	Public Property preHTML() As String
		Get
			Return _preHTML
		End Get
		Set(Value As String)
            If Not Value = _preHTML Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "preHTML", Value, _preHTML, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _preHTML = Value
                    Validate()
                End If
            End If
		End Set
	End Property
    <Description(""), XmlAttribute("postHTML")> _
	Public Property postHTML() As String
		Get
			Return _postHTML
		End Get
		Set(Value As String)
            If Not Value = _postHTML Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "postHTML", Value, _postHTML, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _postHTML = Value
                    Validate()
                End If
            End If
		End Set
	End Property
    <Description(""), XmlAttribute("TabCssOff")> _
	Public Property TabCssOff() As String
		Get
			Return _TabCssOff
		End Get
		Set(Value As String)
            If Not Value = _TabCssOff Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "TabCssOff", Value, _TabCssOff, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _TabCssOff = Value
                    Validate()
                End If
            End If
		End Set
	End Property
    <Description(""), XmlAttribute("TabCssOn")> _
	Public Property TabCssOn() As String
		Get
			Return _TabCssOn
		End Get
		Set(Value As String)
            If Not Value = _TabCssOn Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "TabCssOn", Value, _TabCssOn, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _TabCssOn = Value
                    Validate()
                End If
            End If
		End Set
	End Property
    <Description(""), XmlAttribute("DefaultItemCssOff")> _
	Public Property DefaultItemCssOff() As String
		Get
			Return _DefaultItemCssOff
		End Get
		Set(Value As String)
            If Not Value = _DefaultItemCssOff Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "DefaultItemCssOff", Value, _DefaultItemCssOff, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _DefaultItemCssOff = Value
                    Validate()
                End If
            End If
		End Set
	End Property
    <Description(""), XmlAttribute("DefaultItemCssOn")> _
	Public Property DefaultItemCssOn() As String
		Get
			Return _DefaultItemCssOn
		End Get
		Set(Value As String)
            If Not Value = _DefaultItemCssOn Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "DefaultItemCssOn", Value, _DefaultItemCssOn, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _DefaultItemCssOn = Value
                    Validate()
                End If
            End If
		End Set
	End Property

    #End Region

    #Region " Function ToDataSet "

        ''' <summary>
        ''' Builds a fresh single-table DataSet through CreateDataset. It adds one row for this
        ''' instance when objTabLink is Nothing, or one row per array element otherwise. Returns
        ''' Nothing if the schema can't be built or any row fails.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objTabLink As TabLink() = Nothing) As DataSet
            Try
                Dim dsTabLink As DataSet

                ' CreateDataset hands the new set back through its ByRef parameter. On False the
                ' method skips to the final Return Nothing.
                If CreateDataset(dsTabLink) Then

                    ' Passing an array switches the source: this instance's own fields are then
                    ' not written at all.
                    If objTabLink Is Nothing Then

                        Dim drNew As DataRow
                        ' The row copies this instance's field values as they are now, so later
                        ' property changes don't reach the returned set.
                        drNew = dsTabLink.Tables("TabLink").NewRow
                        drNew("IDTabLink") = _IDTabLink
                        drNew("TabID") = _TabID
                        drNew("TabListID") = _TabListID
                        drNew("AltTitle") = _AltTitle
                        drNew("Sort") = _Sort
                        drNew("Release") = _Release
                        drNew("LastUpdated") = _LastUpdated
                        drNew("DividerHeight") = _DividerHeight
                        drNew("DividerColor") = _DividerColor
                        drNew("preHTML") = _preHTML
                        drNew("postHTML") = _postHTML
                        drNew("TabCssOff") = _TabCssOff
                        drNew("TabCssOn") = _TabCssOn
                        drNew("DefaultItemCssOff") = _DefaultItemCssOff
                        drNew("DefaultItemCssOn") = _DefaultItemCssOn
                        dsTabLink.Tables("TabLink").Rows.Add(drNew)

                    Else

                        Dim drNew As DataRow
                        ' An empty array yields a set with an empty table. Because IDTabLink is
                        ' the primary key, two elements with the same ID make Rows.Add throw a
                        ' ConstraintException: an array with IDs 4, 9, 4 returns Nothing rather
                        ' than a two-row set. A Nothing element likewise ends in Nothing.
                        For Each tld As TabLink In objTabLink
                            drNew = dsTabLink.Tables("TabLink").NewRow
                            ' tld.ID and tld.IDTabLink read the same field.
                            drNew("IDTabLink") = tld.ID
                            drNew("TabID") = tld.TabID
                            drNew("TabListID") = tld.TabListID
                            drNew("AltTitle") = tld.AltTitle
                            drNew("Sort") = tld.Sort
                            drNew("Release") = tld.Release
                            drNew("LastUpdated") = tld.LastUpdated
                            drNew("DividerHeight") = tld.DividerHeight
                            drNew("DividerColor") = tld.DividerColor
                            drNew("preHTML") = tld.preHTML
                            drNew("postHTML") = tld.postHTML
                            drNew("TabCssOff") = tld.TabCssOff
                            drNew("TabCssOn") = tld.TabCssOn
                            drNew("DefaultItemCssOff") = tld.DefaultItemCssOff
                            drNew("DefaultItemCssOn") = tld.DefaultItemCssOn
                            dsTabLink.Tables("TabLink").Rows.Add(drNew)
                        Next

                    End If

                    Return dsTabLink

                End If

            Catch ex As Exception
                ' Any failure drops the partly built set, and the caller sees only Nothing.
                ExceptionManager.Publish(ex)
            End Try
            Return Nothing
        End Function

    #End Region

    #Region " Function FromDataSet "

        ''' <summary>
        ''' Reads rows from table TableIndex of the given set. With objTabLink Nothing, the first
        ''' row overwrites this instance; otherwise objTabLink is replaced by a new array with one
        ''' TabLink per row. Returns True when at least one row was read, and False for a Nothing
        ''' set, an empty table or any failure.
        ''' </summary>
        Public Function FromDataSet(ByRef dsTabLink As DataSet, Optional ByRef objTabLink As TabLink() = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            If dsTabLink Is Nothing Then Return False

            Dim HasItems As Boolean = True

            Try
                ' With no filter or sort, the DataView shows the table's current rows in table
                ' order and leaves out rows marked Deleted. A TableIndex past the last table
                ' throws and ends in False.
                Dim dvTabLink As New DataView(dsTabLink.Tables(TableIndex))

                If dvTabLink.Count > 0 Then

                    Dim RowIndex As Integer = 0

                    If objTabLink Is Nothing Then

                        ' Only row 0 is read in this mode; further rows are ignored.
                        Dim drvTabLink As DataRowView = dvTabLink(0)

                        ' Fields are written directly, so no PropertyChange is raised and _IsDirty
                        ' is untouched. A DBNull in any column makes its CType throw. The fields
                        ' assigned before it then keep their new values, while the rest keep their
                        ' old ones.
                        _IDTabLink = CType(drvTabLink("IDTabLink"), Integer)
                        _TabID = CType(drvTabLink("TabID"), Integer)
                        _TabListID = CType(drvTabLink("TabListID"), Integer)
                        _AltTitle = CType(drvTabLink("AltTitle"), String)
                        _Sort = CType(drvTabLink("Sort"), Integer)
                        _Release = CType(drvTabLink("Release"), Integer)
                        _LastUpdated = CType(drvTabLink("LastUpdated"), Date)
                        _DividerHeight = CType(drvTabLink("DividerHeight"), Integer)
                        _DividerColor = CType(drvTabLink("DividerColor"), String)
                        _preHTML = CType(drvTabLink("preHTML"), String)
                        _postHTML = CType(drvTabLink("postHTML"), String)
                        _TabCssOff = CType(drvTabLink("TabCssOff"), String)
                        _TabCssOn = CType(drvTabLink("TabCssOn"), String)
                        _DefaultItemCssOff = CType(drvTabLink("DefaultItemCssOff"), String)
                        _DefaultItemCssOn = CType(drvTabLink("DefaultItemCssOn"), String)

                    Else

                        ' ReDim sizes the caller's array to the row count and replaces whatever it
                        ' held. Three rows give ReDim objTabLink(2), with indices 0 to 2 filled in
                        ' view order through RowIndex.
                        ReDim objTabLink(dvTabLink.Count - 1)

                        For Each drvTabLink As DataRowView In dvTabLink
                            ' Each element is a new default instance loaded by Fill, so the copies
                            ' are independent of this instance and of each other.
                            objTabLink(RowIndex) = New TabLink
                            ' The arguments follow Fill's parameter order, which is also the
                            ' column order CreateDataset defines.
                            objTabLink(RowIndex).Fill(CType(drvTabLink("IDTabLink"), Integer), CType(drvTabLink("TabID"), Integer), CType(drvTabLink("TabListID"), Integer), CType(drvTabLink("AltTitle"), String), CType(drvTabLink("Sort"), Integer), CType(drvTabLink("Release"), Integer), CType(drvTabLink("LastUpdated"), Date), CType(drvTabLink("DividerHeight"), Integer), CType(drvTabLink("DividerColor"), String), CType(drvTabLink("preHTML"), String), CType(drvTabLink("postHTML"), String), CType(drvTabLink("TabCssOff"), String), CType(drvTabLink("TabCssOn"), String), CType(drvTabLink("DefaultItemCssOff"), String), CType(drvTabLink("DefaultItemCssOn"), String))
                            RowIndex += 1
                        Next
                    End If

                Else

                    ' An empty table clears the caller's array reference as well as reporting
                    ' False.
                    objTabLink = Nothing
                    HasItems = False

                End If



            Catch ex As Exception
                ExceptionManager.Publish(ex)
                ' After a failure in array mode, objTabLink keeps its full length. The element for
                ' the failing row stays a default TabLink, because it is created before Fill's
                ' arguments are converted, and every later element is Nothing.
                HasItems = False
            End Try

            ' HasItems starts True and is cleared only by the empty-table and failure paths.
            Return HasItems

        End Function

    #End Region

    #Region " Function CreateDataset "

        ''' <summary>
        ''' Defines the schema shared by ToDataSet and FromDataSet: one table named "TabLink" with
        ''' fifteen typed columns whose names match the property names, keyed on IDTabLink.
        ''' </summary>
        Public Function CreateDataset(ByRef dsTabLink As DataSet) As Boolean
            Dim RetVal As Boolean = True

            Try
                ' The new set reaches the caller through the ByRef argument at once. If a later
                ' step throws, the caller still holds the partial set alongside a False result.
                dsTabLink = New DataSet
                Dim tblTabLink As DataTable = dsTabLink.Tables.Add("TabLink")
                Dim dcTabLink As DataColumn

                dcTabLink = tblTabLink.Columns.Add("IDTabLink", Type.GetType("System.Int32"))
                tblTabLink.Columns.Add("TabID", Type.GetType("System.Int32"))
                tblTabLink.Columns.Add("TabListID", Type.GetType("System.Int32"))
                tblTabLink.Columns.Add("AltTitle", Type.GetType("System.String"))
                tblTabLink.Columns.Add("Sort", Type.GetType("System.Int32"))
                tblTabLink.Columns.Add("Release", Type.GetType("System.Int32"))
                tblTabLink.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
                tblTabLink.Columns.Add("DividerHeight", Type.GetType("System.Int32"))
                tblTabLink.Columns.Add("DividerColor", Type.GetType("System.String"))
                tblTabLink.Columns.Add("preHTML", Type.GetType("System.String"))
                tblTabLink.Columns.Add("postHTML", Type.GetType("System.String"))
                tblTabLink.Columns.Add("TabCssOff", Type.GetType("System.String"))
                tblTabLink.Columns.Add("TabCssOn", Type.GetType("System.String"))
                tblTabLink.Columns.Add("DefaultItemCssOff", Type.GetType("System.String"))
                tblTabLink.Columns.Add("DefaultItemCssOn", Type.GetType("System.String"))

                ' Making IDTabLink the primary key forbids duplicate and null IDs in the table and
                ' lets rows be found by ID with Rows.Find.
                tblTabLink.PrimaryKey = New DataColumn() {dcTabLink}


            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RetVal = False
            End Try

            Return RetVal

        End Function

    #End Region

    #Region " Function ToPropertyBag "

        ''' <summary>
        ''' Builds an editable bag with CreatePropertyBag and seeds each property's values from this
        ''' instance, or from objTabLink when one is passed. Returns Nothing if the bag can't be
        ''' built or a value can't be set.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objTabLink As TabLink = Nothing, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As Core.Support.PropertyBag
            Try
                Dim pbTabLink As Core.Support.PropertyBag

                ' CreatePropertyBag both returns the bag and stores it in pbTabLink through ByRef,
                ' so checking the return value is enough.
                If CreatePropertyBag(pbTabLink, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                If objTabLink Is Nothing Then

                    ' Each name must match a spec added in CreatePropertyBag. The bag receives
                    ' only values, not the object, so edits made in the bag reach a TabLink only
                    ' through FromPropertyBag.
                    pbTabLink.Properties("IDTabLink").InitializeValues(_IDTabLink)
                    pbTabLink.Properties("TabID").InitializeValues(_TabID)
                    pbTabLink.Properties("TabListID").InitializeValues(_TabListID)
                    pbTabLink.Properties("AltTitle").InitializeValues(_AltTitle)
                    pbTabLink.Properties("Sort").InitializeValues(_Sort)
                    pbTabLink.Properties("Release").InitializeValues(_Release)
                    pbTabLink.Properties("LastUpdated").InitializeValues(_LastUpdated)
                    pbTabLink.Properties("DividerHeight").InitializeValues(_DividerHeight)
                    pbTabLink.Properties("DividerColor").InitializeValues(_DividerColor)
                    pbTabLink.Properties("preHTML").InitializeValues(_preHTML)
                    pbTabLink.Properties("postHTML").InitializeValues(_postHTML)
                    pbTabLink.Properties("TabCssOff").InitializeValues(_TabCssOff)
                    pbTabLink.Properties("TabCssOn").InitializeValues(_TabCssOn)
                    pbTabLink.Properties("DefaultItemCssOff").InitializeValues(_DefaultItemCssOff)
                    pbTabLink.Properties("DefaultItemCssOn").InitializeValues(_DefaultItemCssOn)
                Else

                    ' Reads through objTabLink's public getters, which return its fields
                    ' unchanged.
                    pbTabLink.Properties("IDTabLink").InitializeValues(objTabLink.IDTabLink)
                    pbTabLink.Properties("TabID").InitializeValues(objTabLink.TabID)
                    pbTabLink.Properties("TabListID").InitializeValues(objTabLink.TabListID)
                    pbTabLink.Properties("AltTitle").InitializeValues(objTabLink.AltTitle)
                    pbTabLink.Properties("Sort").InitializeValues(objTabLink.Sort)
                    pbTabLink.Properties("Release").InitializeValues(objTabLink.Release)
                    pbTabLink.Properties("LastUpdated").InitializeValues(objTabLink.LastUpdated)
                    pbTabLink.Properties("DividerHeight").InitializeValues(objTabLink.DividerHeight)
                    pbTabLink.Properties("DividerColor").InitializeValues(objTabLink.DividerColor)
                    pbTabLink.Properties("preHTML").InitializeValues(objTabLink.preHTML)
                    pbTabLink.Properties("postHTML").InitializeValues(objTabLink.postHTML)
                    pbTabLink.Properties("TabCssOff").InitializeValues(objTabLink.TabCssOff)
                    pbTabLink.Properties("TabCssOn").InitializeValues(objTabLink.TabCssOn)
                    pbTabLink.Properties("DefaultItemCssOff").InitializeValues(objTabLink.DefaultItemCssOff)
                    pbTabLink.Properties("DefaultItemCssOn").InitializeValues(objTabLink.DefaultItemCssOn)
                End If

                Return pbTabLink

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Same editable layout, but the values come from row RowIndex of table TableIndex as raw
        ''' column objects, so a DBNull column reaches InitializeValues as DBNull.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsTabLink As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As Core.Support.PropertyBag
            ' A Nothing set still yields a bag. CreatePropertyBag(Nothing) builds the full layout
            ' with IDTabLink as the default property and no display property, and no values are
            ' initialized.
            If dsTabLink Is Nothing Then Return CreatePropertyBag(Nothing)

            Dim RetVal As Boolean = True

            Try
                Dim pbTabLink As Core.Support.PropertyBag

                If CreatePropertyBag(pbTabLink, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                ' TableIndex selects the table by position; 0 is the single table that
                ' CreateDataset makes.
                Dim dvTabLink As New DataView(dsTabLink.Tables(TableIndex))

                ' A RowIndex at or past the row count leaves the values uninitialized but still
                ' returns the bag: with 2 rows, RowIndex 2 gives 2 > 2 = False. A negative
                ' RowIndex passes this test, makes the indexer throw, and ends in Nothing.
                If dvTabLink.Count > RowIndex Then
                    Dim drvTabLink As DataRowView = dvTabLink(RowIndex)

                    pbTabLink.Properties("IDTabLink").InitializeValues(drvTabLink("IDTabLink"))
                    pbTabLink.Properties("TabID").InitializeValues(drvTabLink("TabID"))
                    pbTabLink.Properties("TabListID").InitializeValues(drvTabLink("TabListID"))
                    pbTabLink.Properties("AltTitle").InitializeValues(drvTabLink("AltTitle"))
                    pbTabLink.Properties("Sort").InitializeValues(drvTabLink("Sort"))
                    pbTabLink.Properties("Release").InitializeValues(drvTabLink("Release"))
                    pbTabLink.Properties("LastUpdated").InitializeValues(drvTabLink("LastUpdated"))
                    pbTabLink.Properties("DividerHeight").InitializeValues(drvTabLink("DividerHeight"))
                    pbTabLink.Properties("DividerColor").InitializeValues(drvTabLink("DividerColor"))
                    pbTabLink.Properties("preHTML").InitializeValues(drvTabLink("preHTML"))
                    pbTabLink.Properties("postHTML").InitializeValues(drvTabLink("postHTML"))
                    pbTabLink.Properties("TabCssOff").InitializeValues(drvTabLink("TabCssOff"))
                    pbTabLink.Properties("TabCssOn").InitializeValues(drvTabLink("TabCssOn"))
                    pbTabLink.Properties("DefaultItemCssOff").InitializeValues(drvTabLink("DefaultItemCssOff"))
                    pbTabLink.Properties("DefaultItemCssOn").InitializeValues(drvTabLink("DefaultItemCssOn"))
                End If

                Return pbTabLink

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                Return Nothing
            End Try
        End Function

    #End Region

    #Region " Function ToPreviewBag "

        ''' <summary>
        ''' Works like the DataSet overload of ToPropertyBag, but the layout comes from
        ''' CreatePreviewBag, so the returned bag has its bag-level read-only flag set.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsTabLink As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As Core.Support.PropertyBag
            ' For a Nothing set this returns an editable layout from CreatePropertyBag, not a
            ' preview bag.
            If dsTabLink Is Nothing Then Return CreatePropertyBag(Nothing)


            Dim RetVal As Boolean = True
            Try
                Dim pbTabLink As Core.Support.PropertyBag

                ' The empty argument keeps CreatePreviewBag's IsReadOnly default of True.
                If CreatePreviewBag(pbTabLink, , DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                Dim dvTabLink As New DataView(dsTabLink.Tables(TableIndex))

                ' The same row test as ToPropertyBag applies: an index at or past the count
                ' returns the layout without values.
                If dvTabLink.Count > RowIndex Then
                    Dim drvTabLink As DataRowView = dvTabLink(RowIndex)

                    pbTabLink.Properties("IDTabLink").InitializeValues(drvTabLink("IDTabLink"))
                    pbTabLink.Properties("TabID").InitializeValues(drvTabLink("TabID"))
                    pbTabLink.Properties("TabListID").InitializeValues(drvTabLink("TabListID"))
                    pbTabLink.Properties("AltTitle").InitializeValues(drvTabLink("AltTitle"))
                    pbTabLink.Properties("Sort").InitializeValues(drvTabLink("Sort"))
                    pbTabLink.Properties("Release").InitializeValues(drvTabLink("Release"))
                    pbTabLink.Properties("LastUpdated").InitializeValues(drvTabLink("LastUpdated"))
                    pbTabLink.Properties("DividerHeight").InitializeValues(drvTabLink("DividerHeight"))
                    pbTabLink.Properties("DividerColor").InitializeValues(drvTabLink("DividerColor"))
                    pbTabLink.Properties("preHTML").InitializeValues(drvTabLink("preHTML"))
                    pbTabLink.Properties("postHTML").InitializeValues(drvTabLink("postHTML"))
                    pbTabLink.Properties("TabCssOff").InitializeValues(drvTabLink("TabCssOff"))
                    pbTabLink.Properties("TabCssOn").InitializeValues(drvTabLink("TabCssOn"))
                    pbTabLink.Properties("DefaultItemCssOff").InitializeValues(drvTabLink("DefaultItemCssOff"))
                    pbTabLink.Properties("DefaultItemCssOn").InitializeValues(drvTabLink("DefaultItemCssOn"))
                End If

                Return pbTabLink

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Returns a Hashtable whose keys are read-only preview bags, one per row of table
        ''' TableIndex. Each value is the row's ID, or the value aHash stores under that ID's text
        ''' when aHash has such a key.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsTabLink As DataSet, Optional ByVal aHash As Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As Hashtable
	        Dim RetHash As New Hashtable
	        ' A Nothing set gives an empty Hashtable, not Nothing.
	        If dsTabLink Is Nothing Then Return RetHash

            Try
                Dim dvTabLink As New DataView(dsTabLink.Tables(TableIndex))

                For Each drvTabLink As DataRowView In dvTabLink
                    Dim pbTabLink As Core.Support.PropertyBag

                    ' If a bag can't be built, the whole call returns Nothing, dropping the bags
                    ' already made for earlier rows.
                    If CreatePreviewBag(pbTabLink, , DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                    pbTabLink.Properties("IDTabLink").InitializeValues(drvTabLink("IDTabLink"))
                    pbTabLink.Properties("TabID").InitializeValues(drvTabLink("TabID"))
                    pbTabLink.Properties("TabListID").InitializeValues(drvTabLink("TabListID"))
                    pbTabLink.Properties("AltTitle").InitializeValues(drvTabLink("AltTitle"))
                    pbTabLink.Properties("Sort").InitializeValues(drvTabLink("Sort"))
                    pbTabLink.Properties("Release").InitializeValues(drvTabLink("Release"))
                    pbTabLink.Properties("LastUpdated").InitializeValues(drvTabLink("LastUpdated"))
                    pbTabLink.Properties("DividerHeight").InitializeValues(drvTabLink("DividerHeight"))
                    pbTabLink.Properties("DividerColor").InitializeValues(drvTabLink("DividerColor"))
                    pbTabLink.Properties("preHTML").InitializeValues(drvTabLink("preHTML"))
                    pbTabLink.Properties("postHTML").InitializeValues(drvTabLink("postHTML"))
                    pbTabLink.Properties("TabCssOff").InitializeValues(drvTabLink("TabCssOff"))
                    pbTabLink.Properties("TabCssOn").InitializeValues(drvTabLink("TabCssOn"))
                    pbTabLink.Properties("DefaultItemCssOff").InitializeValues(drvTabLink("DefaultItemCssOff"))
                    pbTabLink.Properties("DefaultItemCssOn").InitializeValues(drvTabLink("DefaultItemCssOn"))
                    ' aHash is looked up by the ID converted to a string, so a row with ID 7
                    ' matches the key "7". On a hit the value becomes that entry's value;
                    ' otherwise it is the boxed integer 7 from the row.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(drvTabLink("IDTabLink"), String)) Then
                        RetHash.Add(pbTabLink, aHash.Items(CType(drvTabLink("IDTabLink"), String)).value)
                    Else
                        RetHash.Add(pbTabLink, drvTabLink("IDTabLink"))
                    End If

                Next

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                ' Any failure replaces the table with a new empty one, so partial results are
                ' discarded.
                RetHash = New Hashtable
            End Try

            Return RetHash

        End Function

    #End Region

    #Region " Function FromPropertyBag "

        ''' <summary>
        ''' Copies the fifteen bag values back. The target is either this instance's fields, or,
        ''' when objTabLink is given or CreateIfNothing creates one, that object through its
        ''' property setters. Returns False for a Nothing bag or any failure.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbTabLink As Core.Support.PropertyBag, Optional ByRef objTabLink As TabLink = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            If pbTabLink Is Nothing Then Return False

            Dim RetVal As Boolean = True

            Try
                ' With CreateIfNothing True and no target, a new TabLink is created, filled, and
                ' returned to the caller through the ByRef argument, and this instance is not
                ' changed.
                If CreateIfNothing And objTabLink Is Nothing Then
                    objTabLink = New TabLink
                End If

                If objTabLink Is Nothing Then

                    ' Direct field writes: no PropertyChange and no dirty flag. TabID and
                    ' TabListID are read through RawValue.ToInt32, and the other fields take Value
                    ' converted to the field's type on assignment. An exception partway through
                    ' leaves the earlier fields already overwritten.
                    _IDTabLink = pbTabLink.Properties("IDTabLink").Value
                    _TabID = pbTabLink.Properties("TabID").RawValue.ToInt32
                    _TabListID = pbTabLink.Properties("TabListID").RawValue.ToInt32
                    _AltTitle = pbTabLink.Properties("AltTitle").Value
                    _Sort = pbTabLink.Properties("Sort").Value
                    _Release = pbTabLink.Properties("Release").Value
                    _LastUpdated = pbTabLink.Properties("LastUpdated").Value
                    _DividerHeight = pbTabLink.Properties("DividerHeight").Value
                    _DividerColor = pbTabLink.Properties("DividerColor").Value
                    _preHTML = pbTabLink.Properties("preHTML").Value
                    _postHTML = pbTabLink.Properties("postHTML").Value
                    _TabCssOff = pbTabLink.Properties("TabCssOff").Value
                    _TabCssOn = pbTabLink.Properties("TabCssOn").Value
                    _DefaultItemCssOff = pbTabLink.Properties("DefaultItemCssOff").Value
                    _DefaultItemCssOn = pbTabLink.Properties("DefaultItemCssOn").Value
                Else

                    ' Each assignment goes through the target's setter. Only values that differ
                    ' raise PropertyChange and set its dirty flag, and a listener can cancel
                    ' single fields. IDTabLink goes through the ID setter.
                    objTabLink.IDTabLink = pbTabLink.Properties("IDTabLink").Value
                    objTabLink.TabID = pbTabLink.Properties("TabID").RawValue.ToInt32
                    objTabLink.TabListID = pbTabLink.Properties("TabListID").RawValue.ToInt32
                    objTabLink.AltTitle = pbTabLink.Properties("AltTitle").Value
                    objTabLink.Sort = pbTabLink.Properties("Sort").Value
                    objTabLink.Release = pbTabLink.Properties("Release").Value
                    objTabLink.LastUpdated = pbTabLink.Properties("LastUpdated").Value
                    objTabLink.DividerHeight = pbTabLink.Properties("DividerHeight").Value
                    objTabLink.DividerColor = pbTabLink.Properties("DividerColor").Value
                    objTabLink.preHTML = pbTabLink.Properties("preHTML").Value
                    objTabLink.postHTML = pbTabLink.Properties("postHTML").Value
                    objTabLink.TabCssOff = pbTabLink.Properties("TabCssOff").Value
                    objTabLink.TabCssOn = pbTabLink.Properties("TabCssOn").Value
                    objTabLink.DefaultItemCssOff = pbTabLink.Properties("DefaultItemCssOff").Value
                    objTabLink.DefaultItemCssOn = pbTabLink.Properties("DefaultItemCssOn").Value
                End If

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RetVal = False
            End Try

            Return RetVal

        End Function

    #End Region

    #Region " Function CreatePropertyBag "

        ''' <summary>
        ''' Builds the editable bag layout: one spec per field, in field order, with title, category
        ''' and description taken from the Properties entries that LoadProperties registers, so
        ''' every name used here must exist there. The bag is stored in pbBag and also returned.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As Core.Support.PropertyBag, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As Core.Support.PropertyBag

            Try
                pbBag = New Core.Support.PropertyBag

                ' Only the key's spec is marked read-only; the other fourteen stay editable.
                Dim PropSpec As New Core.Support.PropertySpec("IDTabLink", Properties("IDTabLink").Title, GetType(Int32), Properties("IDTabLink").Category, Properties("IDTabLink").Description)
				PropSpec.IsReadOnly = true
                ' DisplayProperty is passed through as given, Nothing included.
                pbBag.DisplayProperty = DisplayProperty
                ' Without an explicit DefaultProperty the key is the default;
                ' CreatePropertyBag(bag, "Sort") makes Sort the default instead.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDTabLink"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertySpec("TabID", Properties("TabID").Title, GetType(Int32), Properties("TabID").Category, Properties("TabID").Description)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertySpec("TabListID", Properties("TabListID").Title, GetType(Int32), Properties("TabListID").Category, Properties("TabListID").Description)
                pbBag.Properties.Add(PropSpec)

                ' String fields use PropertyTextSpec, which takes an extra True argument, while
                ' integer and date fields use the plain PropertySpec with their CLR type.
                PropSpec = New Core.Support.PropertyTextSpec("AltTitle", Properties("AltTitle").Title, GetType(String), Properties("AltTitle").Category, Properties("AltTitle").Description, True)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertySpec("Sort", Properties("Sort").Title, GetType(Int32), Properties("Sort").Category, Properties("Sort").Description)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertySpec("DividerHeight", Properties("DividerHeight").Title, GetType(Int32), Properties("DividerHeight").Category, Properties("DividerHeight").Description)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertyTextSpec("DividerColor", Properties("DividerColor").Title, GetType(String), Properties("DividerColor").Category, Properties("DividerColor").Description, True)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertyTextSpec("preHTML", Properties("preHTML").Title, GetType(String), Properties("preHTML").Category, Properties("preHTML").Description, True)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertyTextSpec("postHTML", Properties("postHTML").Title, GetType(String), Properties("postHTML").Category, Properties("postHTML").Description, True)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertyTextSpec("TabCssOff", Properties("TabCssOff").Title, GetType(String), Properties("TabCssOff").Category, Properties("TabCssOff").Description, True)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertyTextSpec("TabCssOn", Properties("TabCssOn").Title, GetType(String), Properties("TabCssOn").Category, Properties("TabCssOn").Description, True)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertyTextSpec("DefaultItemCssOff", Properties("DefaultItemCssOff").Title, GetType(String), Properties("DefaultItemCssOff").Category, Properties("DefaultItemCssOff").Description, True)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertyTextSpec("DefaultItemCssOn", Properties("DefaultItemCssOn").Title, GetType(String), Properties("DefaultItemCssOn").Category, Properties("DefaultItemCssOn").Description, True)
                pbBag.Properties.Add(PropSpec)

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                ' Callers test the returned bag for Nothing, which is how ToPropertyBag and
                ' ToPreviewBag detect this failure.
                pbBag = Nothing
            End Try

            'Return
            Return pbBag

        End Function

    #End Region

    #Region " Function CreatePreviewBag "

        ''' <summary>
        ''' Builds the same specs as CreatePropertyBag and then sets the bag-level IsReadOnly, True
        ''' by default. That flag is the only difference between the two layouts.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As Core.Support.PropertyBag

            Try
                pbBag = New Core.Support.PropertyBag

                Dim PropSpec As New Core.Support.PropertySpec("IDTabLink", Properties("IDTabLink").Title, GetType(Int32), Properties("IDTabLink").Category, Properties("IDTabLink").Description)
				PropSpec.IsReadOnly = true
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDTabLink"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertySpec("TabID", Properties("TabID").Title, GetType(Int32), Properties("TabID").Category, Properties("TabID").Description)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertySpec("TabListID", Properties("TabListID").Title, GetType(Int32), Properties("TabListID").Category, Properties("TabListID").Description)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertyTextSpec("AltTitle", Properties("AltTitle").Title, GetType(String), Properties("AltTitle").Category, Properties("AltTitle").Description, True)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertySpec("Sort", Properties("Sort").Title, GetType(Int32), Properties("Sort").Category, Properties("Sort").Description)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertySpec("DividerHeight", Properties("DividerHeight").Title, GetType(Int32), Properties("DividerHeight").Category, Properties("DividerHeight").Description)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertyTextSpec("DividerColor", Properties("DividerColor").Title, GetType(String), Properties("DividerColor").Category, Properties("DividerColor").Description, True)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertyTextSpec("preHTML", Properties("preHTML").Title, GetType(String), Properties("preHTML").Category, Properties("preHTML").Description, True)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertyTextSpec("postHTML", Properties("postHTML").Title, GetType(String), Properties("postHTML").Category, Properties("postHTML").Description, True)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertyTextSpec("TabCssOff", Properties("TabCssOff").Title, GetType(String), Properties("TabCssOff").Category, Properties("TabCssOff").Description, True)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertyTextSpec("TabCssOn", Properties("TabCssOn").Title, GetType(String), Properties("TabCssOn").Category, Properties("TabCssOn").Description, True)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertyTextSpec("DefaultItemCssOff", Properties("DefaultItemCssOff").Title, GetType(String), Properties("DefaultItemCssOff").Category, Properties("DefaultItemCssOff").Description, True)
                pbBag.Properties.Add(PropSpec)

                PropSpec = New Core.Support.PropertyTextSpec("DefaultItemCssOn", Properties("DefaultItemCssOn").Title, GetType(String), Properties("DefaultItemCssOn").Category, Properties("DefaultItemCssOn").Description, True)
                pbBag.Properties.Add(PropSpec)

                ' ToPreviewBag and ToPreviewBags leave this argument empty, so their bags always
                ' get True.
                pbBag.IsReadOnly = IsReadOnly

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                pbBag = Nothing
            End Try

            'Return
            Return pbBag

        End Function

    #End Region

    #Region " Sub LoadProperties "

        ''' <summary>
        ''' Registers the metadata that CreatePropertyBag and CreatePreviewBag look up by name.
        ''' TabID, AltTitle, Sort, Release and LastUpdated get explicit texts and a group; the rest
        ''' get only their name and whatever defaults PropertyDefinition supplies.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Properties.Add("IDTabLink", new PropertyDefinition("IDTabLink"))
            Properties.Add("TabID", new PropertyDefinition("TabID", "Tab ID", "The tab to have focus on links", "Link Information"))
            Properties.Add("TabListID", new PropertyDefinition("TabListID"))
            Properties.Add("AltTitle", new PropertyDefinition("AltTitle", "Title", "The title to use for this specific instance", "Override Information"))
            Properties.Add("Sort", new PropertyDefinition("Sort", "Sort Order", "The placement compared to other items in this folder", "General Information"))
            Properties.Add("Release", new PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
            Properties.Add("LastUpdated", new PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
            Properties.Add("DividerHeight", new PropertyDefinition("DividerHeight"))
            Properties.Add("DividerColor", new PropertyDefinition("DividerColor"))
            Properties.Add("preHTML", new PropertyDefinition("preHTML"))
            Properties.Add("postHTML", new PropertyDefinition("postHTML"))
            Properties.Add("TabCssOff", new PropertyDefinition("TabCssOff"))
            Properties.Add("TabCssOn", new PropertyDefinition("TabCssOn"))
            Properties.Add("DefaultItemCssOff", new PropertyDefinition("DefaultItemCssOff"))
            Properties.Add("DefaultItemCssOn", new PropertyDefinition("DefaultItemCssOn"))
        End Sub

    #End Region


        ''' <summary>
        ''' Reports Object, so callers that consult the type code see a reference type rather than a
        ''' number, even though most conversions below return the key.
        ''' </summary>
        public function GetTypeCode() As System.TypeCode implements System.IConvertible.GetTypeCode
            GetTypeCode = System.TypeCode.Object
        end function

        ''' <summary>
        ''' True for any positive key and False for 0 or a negative one, so a default instance with
        ''' ID 0 converts to False.
        ''' </summary>
        public function ToBoolean(Byval provider as System.IFormatProvider) As Boolean implements System.IConvertible.ToBoolean
		    if _IDTabLink > 0 then
		        ToBoolean = True
		    else
		        ToBoolean = False
	        end if

        end function

        ''' <summary>
        ''' Convert.ToByte throws OverflowException outside 0 to 255, for example for ID 300.
        ''' </summary>
        public function ToByte(Byval provider as System.IFormatProvider) As Byte implements System.IConvertible.ToByte
	        ToByte = System.Convert.ToByte(_IDTabLink)
        end function

        ''' <summary>
        ''' Convert.ToChar accepts 0 to 65535 and throws OverflowException otherwise; ID 65 gives
        ''' 'A'.
        ''' </summary>
        public function ToChar(Byval provider as System.IFormatProvider) As Char implements System.IConvertible.ToChar
	        ToChar = System.Convert.ToChar(_IDTabLink)
        end function

        ''' <summary>
        ''' The one conversion that doesn't use the key: it returns LastUpdated.
        ''' </summary>
        public function ToDateTime(Byval provider as System.IFormatProvider) As System.DateTime implements System.IConvertible.ToDateTime
	        ToDateTime = _LastUpdated
        end function

        ''' <summary>
        ''' Decimal, Double and Int64 hold every Integer exactly, so these conversions of the key
        ''' can't overflow.
        ''' </summary>
        public function ToDecimal(Byval provider as System.IFormatProvider) As System.Decimal implements System.IConvertible.ToDecimal
	        ToDecimal = System.Convert.ToDecimal(_IDTabLink)
        end function

        public function ToDouble(Byval provider as System.IFormatProvider) As System.Double implements System.IConvertible.ToDouble
	        ToDouble = System.Convert.ToDouble(_IDTabLink)
        end function

        ''' <summary>
        ''' Convert.ToInt16 throws OverflowException for keys outside -32768 to 32767.
        ''' </summary>
        public function ToInt16(Byval provider as System.IFormatProvider) As Short implements System.IConvertible.ToInt16
	        ToInt16 = System.Convert.ToInt16(_IDTabLink)
        end function

        ''' <summary>
        ''' Returns the key as it is, without going through Convert.
        ''' </summary>
        public function ToInt32(Byval provider as System.IFormatProvider) As Integer implements System.IConvertible.ToInt32
	        ToInt32 = _IDTabLink
        end function

        public function ToInt64(Byval provider as System.IFormatProvider) As Long implements System.IConvertible.ToInt64
	        ToInt64 = System.Convert.ToInt64(_IDTabLink)
        end function

        'SBYTE IS NOT CLS COMPLIANT
        public function ToSByte(Byval provider as System.IFormatProvider) As SByte implements System.IConvertible.ToSByte
            ' Convert.ToSByte throws OverflowException outside -128 to 127.
            ToSByte = System.Convert.ToSByte(_IDTabLink)
        end function

        public function ToSingle(Byval provider as System.IFormatProvider) As Single implements System.IConvertible.ToSingle
            ' Single has a 24-bit mantissa, so keys above 16777216 may come back rounded.
            ToSingle = System.Convert.ToSingle(_IDTabLink)
        end function

        ''' <summary>
        ''' The format provider is ignored, and the result matches ToString(), for example "42".
        ''' </summary>
        public Overloads function ToString(Byval provider as System.IFormatProvider) As String implements System.IConvertible.ToString
            ToString = System.Convert.ToString(_IDTabLink)
        end function

        public function ToType(Byval conversionType as System.Type, Byval provider as System.IFormatProvider) As Object implements System.IConvertible.ToType
            ' The provider is ignored and ChangeType converts the key using the current culture.
            ' ToType(GetType(String), …) gives the same text as ToString, and a target that Int32
            ' can't convert to, such as DateTime, throws InvalidCastException.
            ToType = System.Convert.ChangeType(_IDTabLink, conversionType)
        end function

        'WATCH OUT FOR THIS NON CLS COMPLIANT ITEM
        public function ToUInt16(Byval provider as System.IFormatProvider) As UInt16 implements System.IConvertible.ToUInt16
            ' Negative keys and keys above 65535 throw OverflowException.
            ToUInt16 = System.Convert.ToUInt16(_IDTabLink)
        end function

        'WATCH OUT FOR THIS NON CLS COMPLIANT ITEM
        public function ToUInt32(Byval provider as System.IFormatProvider) As UInt32 implements System.IConvertible.ToUInt32
            ' Negative keys throw OverflowException; every non-negative key fits.
            ToUInt32 = System.Convert.ToUInt32(_IDTabLink)
        end function

        'WATCH OUT FOR THIS NON CLS COMPLIANT ITEM
        public function ToUInt64(Byval provider as System.IFormatProvider) As UInt64 implements System.IConvertible.ToUInt64
            ' Negative keys throw OverflowException; every non-negative key fits.
            ToUInt64 = System.Convert.ToUInt64(_IDTabLink)
        end function
End Class
End Namespace
