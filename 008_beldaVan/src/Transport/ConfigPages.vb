' Holds one configuration-page record as a serializable object and converts it to and from a
' DataSet table, to and from editable or read-only property bags, and through IConvertible into
' other types. Each record field has a public property whose setter skips unchanged values, lets
' PropertyChange cancel the change, then marks the object dirty and calls Validate; the
' constructors, Fill and the single-object loaders write the fields directly and skip that path.
' The DataSet methods share the column layout built by CreateDataset, and the bag methods share
' the specs built by CreatePropertyBag and CreatePreviewBag, whose labels come from the
' definitions LoadProperties registers. Every data-handling method catches its own exceptions,
' passes them to RaiseError or publishes them depending on ThrowErrors, and, when control comes
' back, signals failure through its return value.
Imports beldaVan.Core.Support
Imports System
Imports System.Data
Imports System.Collections
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Namespace Transport
''' <summary>
''' The _IsDirty and _Valid flags, Cache, ThrowErrors, PropertyChange, RaiseError and the Properties
''' collection used throughout are inherited from Base. ID is excluded from XML, so IDConfigPages is
''' the only form of the key that is serialized.
''' </summary>
<Serializable(), XmlRootAttribute("ConfigPages")> Public Class ConfigPages
Inherits Base
Implements IConvertible

#Region "Properties"

#Region "Member Variables"
	''' <summary>
	''' Integer fields initialised to Nothing start at 0, so a freshly constructed object has ID 0
	''' until it is filled, loaded or assigned.
	''' </summary>
	Dim _IDConfigPages As Integer = Nothing
	Dim _ConfigID As Integer = Nothing
	''' <summary>
	''' String fields start as empty strings rather than Nothing, so ToDataSet and the bag methods
	''' get "" for a new object.
	''' </summary>
	Dim _Title As String = ""
	Dim _Name As String = ""
	Dim _Description As String = ""
	Dim _tabIndex As Integer = Nothing
	Dim _tabid As Integer = Nothing
	Dim _elid As Integer = Nothing
	Dim _ModuleDefID As Integer = Nothing
	Dim _Release As Integer = Nothing
	''' <summary>
	''' Defaults to the local time at which the object is constructed, not to DateTime.MinValue;
	''' later edits to other properties leave it unchanged.
	''' </summary>
	Dim _LastUpdated As DateTime = Now
	''' <summary>
	''' A stored integer column of the record, separate from the inherited _Valid flag that Validate
	''' sets.
	''' </summary>
	Dim _IsValid As Integer = Nothing
#End Region

	''' <summary>
	''' Sets the validity flag to True without checking any field, so each constructor, Fill call
	''' and accepted setter leaves the object valid whatever its values.
	''' </summary>
	Public Overrides Sub Validate()
		_Valid = True
	End Sub

	Public Sub New()
		' Passes the name "ConfigPages" to Base; the same string names the table that
		' CreateDataset builds and the XML root element.
		MyBase.New("ConfigPages")

		Validate()

	End Sub
	''' <summary>
	''' The cache manager is only stored on the object; Validate then marks the empty object valid.
	''' </summary>
	Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
		MyBase.New("ConfigPages")
		Cache = aCache

		Validate()

	End Sub

    ''' <summary>
    ''' Assigns every field directly, so no PropertyChange notification is raised and this code does
    ''' not set the dirty flag.
    ''' </summary>
    Public Sub New(ByVal IDConfigPages As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal tabIndex As Integer, ByVal tabid As Integer, ByVal elid As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer, ByVal LastUpdated As DateTime, ByVal IsValid As Integer)
		MyBase.New("ConfigPages")

		_IDConfigPages = IDConfigPages
		_ConfigID = ConfigID
		_Title = Title
		_Name = Name
		_Description = Description
		_tabIndex = tabIndex
		_tabid = tabid
		_elid = elid
		_ModuleDefID = ModuleDefID
		_Release = Release
		_LastUpdated = LastUpdated
		_IsValid = IsValid

		Validate()
	End Sub

    ''' <summary>
    ''' Reloads all twelve fields in place with the same direct assignment as the full constructor;
    ''' FromDataSet uses it to populate each new object in array mode.
    ''' </summary>
    Public Sub Fill(ByVal IDConfigPages As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal tabIndex As Integer, ByVal tabid As Integer, ByVal elid As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer, ByVal LastUpdated As DateTime, ByVal IsValid As Integer)
		_IDConfigPages = IDConfigPages
		_ConfigID = ConfigID
		_Title = Title
		_Name = Name
		_Description = Description
		_tabIndex = tabIndex
		_tabid = tabid
		_elid = elid
		_ModuleDefID = ModuleDefID
		_Release = Release
		_LastUpdated = LastUpdated
		_IsValid = IsValid

		Validate()

	End Sub

#Region "overrides"
	''' <summary>
	''' Returns only the key as text, so an object with ID 42 prints "42"; the IFormatProvider
	''' overload below gives the same result.
	''' </summary>
	Public Overloads Overrides Function ToString() As String
		Return _IDConfigPages.ToString
	End Function

	''' <summary>
	''' Requires an exact runtime type match, so a derived instance never equals a ConfigPages even
	''' with the same key. Only the ID is compared, so two unsaved objects that both still have ID 0
	''' count as equal.
	''' </summary>
	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		If (obj Is Nothing) OrElse Not (Me.GetType Is obj.GetType) Then
			Return False
		End If
		Return CType(obj, ConfigPages).IDConfigPages = IDConfigPages
	End Function

#End Region

#Region " Public Properties "

#Region "ID"
	''' <summary>
	''' Key property hidden from XML and from property grids. Its setter is the single change path
	''' for the key; IDConfigPages forwards to it.
	''' </summary>
	<XmlIgnore(), Browsable(False)> Public Overrides Property [ID]() As Integer
		Get
			Return _IDConfigPages
		End Get
		Set(ByVal Value As Integer)
			' Assigning the current value does nothing at all: no notification, no dirty flag, no
			' Validate.
			If Value <> _IDConfigPages Then
				Dim blnCancel As Boolean = False
				' Notifies under the name "IDConfigPages" rather than "ID", so listeners see the
				' same property name whichever of the two properties the caller used. The new
				' value is passed before the old one.
				PropertyChange(Me, "IDConfigPages", Value, _IDConfigPages, blnCancel)

				' If the cancel flag comes back True after PropertyChange, the old value stays and
				' the object is not marked dirty; every other setter follows the same pattern.
				If Not blnCancel Then
					_IsDirty = True
					_IDConfigPages = Value
					Validate()
				End If
			End If
		End Set
	End Property

#End Region

    <XmlAttribute("IDConfigPages"), Description("The unique id assigned to the record")> Public Property IDConfigPages() As Integer
        Get
            Return _IDConfigPages
        End Get
        Set(ByVal Value As Integer)
            ' Delegates to ID so the key has a single setter containing the notification and
            ' dirty-tracking logic.
            ID = Value
        End Set
    End Property

    <XmlAttribute("ConfigID"), Description("")> Public Property ConfigID() As Integer
        Get
            Return _ConfigID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _ConfigID Then
                Dim blnCancel As Boolean = False
                ' Follows the same skip, notify, cancel-check, mark-dirty and validate sequence as
                ' the ID setter, under the name "ConfigID".
                PropertyChange(Me, "ConfigID", Value, _ConfigID, blnCancel)

                If Not blnCancel Then
                    _IsDirty = True
                    _ConfigID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("Title"), Description("")> Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and "" as equal, so assigning Nothing when the
            ' title is "" is skipped and the field keeps "". The same holds for Name and
            ' Description.
            If Value <> _Title Then
                Dim blnCancel As Boolean = False
                PropertyChange(Me, "Title", Value, _Title, blnCancel)

                If Not blnCancel Then
                    _IsDirty = True
                    _Title = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("Name"), Description("")> Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            If Value <> _Name Then
                Dim blnCancel As Boolean = False
                PropertyChange(Me, "Name", Value, _Name, blnCancel)

                If Not blnCancel Then
                    _IsDirty = True
                    _Name = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("Description"), Description("")> Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal Value As String)
            If Value <> _Description Then
                Dim blnCancel As Boolean = False
                PropertyChange(Me, "Description", Value, _Description, blnCancel)

                If Not blnCancel Then
                    _IsDirty = True
                    _Description = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("tabIndex"), Description("")> Public Property tabIndex() As Integer
        Get
            Return _tabIndex
        End Get
        Set(ByVal Value As Integer)
            If Value <> _tabIndex Then
                Dim blnCancel As Boolean = False
                PropertyChange(Me, "tabIndex", Value, _tabIndex, blnCancel)

                If Not blnCancel Then
                    _IsDirty = True
                    _tabIndex = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("tabid"), Description("")> Public Property tabid() As Integer
        Get
            Return _tabid
        End Get
        Set(ByVal Value As Integer)
            If Value <> _tabid Then
                Dim blnCancel As Boolean = False
                PropertyChange(Me, "tabid", Value, _tabid, blnCancel)

                If Not blnCancel Then
                    _IsDirty = True
                    _tabid = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("elid"), Description("")> Public Property elid() As Integer
        Get
            Return _elid
        End Get
        Set(ByVal Value As Integer)
            If Value <> _elid Then
                Dim blnCancel As Boolean = False
                PropertyChange(Me, "elid", Value, _elid, blnCancel)

                If Not blnCancel Then
                    _IsDirty = True
                    _elid = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("ModuleDefID"), Description("")> Public Property ModuleDefID() As Integer
        Get
            Return _ModuleDefID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _ModuleDefID Then
                Dim blnCancel As Boolean = False
                PropertyChange(Me, "ModuleDefID", Value, _ModuleDefID, blnCancel)

                If Not blnCancel Then
                    _IsDirty = True
                    _ModuleDefID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("Release"), Description("")> Public Property Release() As Integer
        Get
            Return _Release
        End Get
        Set(ByVal Value As Integer)
            If Value <> _Release Then
                Dim blnCancel As Boolean = False
                PropertyChange(Me, "Release", Value, _Release, blnCancel)

                If Not blnCancel Then
                    _IsDirty = True
                    _Release = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only a direct assignment changes this value; the other setters do not refresh it when they
    ''' mark the object dirty.
    ''' </summary>
    <XmlAttribute("LastUpdated"), Description("The last time the record was updated")> Public Property LastUpdated() As DateTime
        Get
            Return _LastUpdated
        End Get
        Set(ByVal Value As DateTime)
            If Value <> _LastUpdated Then
                Dim blnCancel As Boolean = False
                PropertyChange(Me, "LastUpdated", Value, _LastUpdated, blnCancel)

                If Not blnCancel Then
                    _IsDirty = True
                    _LastUpdated = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("IsValid"), Description("")> Public Property IsValid() As Integer
        Get
            Return _IsValid
        End Get
        Set(ByVal Value As Integer)
            ' Stores the integer as given; it has no link to Validate or to the inherited validity
            ' flag.
            If Value <> _IsValid Then
                Dim blnCancel As Boolean = False
                PropertyChange(Me, "IsValid", Value, _IsValid, blnCancel)

                If Not blnCancel Then
                    _IsDirty = True
                    _IsValid = Value
                    Validate()
                End If
            End If
        End Set
    End Property


#End Region

#End Region

#Region " Data Handling Functions "
    ''' <summary>
    ''' Builds a one-table DataSet either from this object or, when an array is passed, from every
    ''' element of that array. Returns Nothing when CreateDataset fails or when an exception is
    ''' caught.
    ''' </summary>
    Public Overloads Function ToDataSet(Optional ByRef objConfigPages() As beldaVan.Transport.ConfigPages = Nothing) As DataSet
        Dim objTempConfigPages As beldaVan.Transport.ConfigPages
        Dim dsConfigPages As DataSet
        Dim drConfigPages As DataRow
        Dim drNewConfigPages As DataRow
        Try
            ' CreateDataset replaces dsConfigPages with a new DataSet; if it reports failure,
            ' execution skips to the final Return Nothing.
            If CreateDataset(dsConfigPages) Then

                ' Single-object mode copies this instance's private fields into one row.
                If objConfigPages Is Nothing Then
                    drConfigPages = dsConfigPages.Tables("ConfigPages").NewRow
                    drConfigPages("IDConfigPages") = _IDConfigPages
                    drConfigPages("ConfigID") = _ConfigID
                    drConfigPages("Title") = _Title
                    drConfigPages("Name") = _Name
                    drConfigPages("Description") = _Description
                    drConfigPages("tabIndex") = _tabIndex
                    drConfigPages("tabid") = _tabid
                    drConfigPages("elid") = _elid
                    drConfigPages("ModuleDefID") = _ModuleDefID
                    drConfigPages("Release") = _Release
                    drConfigPages("LastUpdated") = _LastUpdated
                    drConfigPages("IsValid") = _IsValid
                    dsConfigPages.Tables("ConfigPages").Rows.Add(drConfigPages)
                Else
                    ' Array mode adds one row per element through its public getters. An empty
                    ' array yields the table with no rows. Because IDConfigPages is the primary
                    ' key, two elements with the same key, such as two new objects both still at
                    ' 0, make the second Rows.Add throw; a Nothing element throws as well. Either
                    ' way the error handler runs and the method returns Nothing.
                    For Each objTempConfigPages In objConfigPages
                        drNewConfigPages = dsConfigPages.Tables("ConfigPages").NewRow
                        ' Reads the ID property, which returns the same field as IDConfigPages.
                        drNewConfigPages("IDConfigPages") = objTempConfigPages.ID
                        drNewConfigPages("ConfigID") = objTempConfigPages.ConfigID
                        drNewConfigPages("Title") = objTempConfigPages.Title
                        drNewConfigPages("Name") = objTempConfigPages.Name
                        drNewConfigPages("Description") = objTempConfigPages.Description
                        drNewConfigPages("tabIndex") = objTempConfigPages.tabIndex
                        drNewConfigPages("tabid") = objTempConfigPages.tabid
                        drNewConfigPages("elid") = objTempConfigPages.elid
                        drNewConfigPages("ModuleDefID") = objTempConfigPages.ModuleDefID
                        drNewConfigPages("Release") = objTempConfigPages.Release
                        drNewConfigPages("LastUpdated") = objTempConfigPages.LastUpdated
                        drNewConfigPages("IsValid") = objTempConfigPages.IsValid
                        dsConfigPages.Tables("ConfigPages").Rows.Add(drNewConfigPages)
                    Next
                End If

                Return dsConfigPages
            End If

        Catch objException As Exception
            ' When ThrowErrors is set the exception goes to RaiseError; otherwise it is published
            ' and swallowed. The same routing appears in every catch block below.
            If ThrowErrors Then
                RaiseError(Me, objException)
            Else
                ExceptionManager.Publish(objException)
            End If
        End Try
        ' Reached after a caught exception or when CreateDataset returns False.
        Return Nothing
    End Function

    ''' <summary>
    ''' Loads either this instance from the first row or a new array of objects from every row of
    ''' the chosen table. Returns False for a Nothing DataSet, an empty table or a caught exception.
    ''' </summary>
    Public Overloads Function FromDataSet(ByRef dsConfigPages As DataSet, Optional ByRef objConfigPages() As beldaVan.Transport.ConfigPages = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
        Dim drConfigPages As DataRowView
        Dim blnSuccess As Boolean = True
        Dim dvConfigPages As DataView
        Dim intIndex As Integer
        ' A Nothing DataSet returns False before the error handling starts, so nothing is raised
        ' or published.
        If dsConfigPages Is Nothing Then Return False
        Try
            ' An out-of-range TableIndex throws here and is caught. The view has no sort or
            ' filter, so rows come out in table order.
            dvConfigPages = New DataView(dsConfigPages.Tables(TableIndex))
            If dvConfigPages.Count > 0 Then
                intIndex = 0
                ' Instance mode runs when no array is passed: only the first row is read and any
                ' further rows are ignored.
                If objConfigPages Is Nothing Then
                    drConfigPages = dvConfigPages(0)
                    ' Fields are written directly, so no notification fires, the dirty flag is
                    ' untouched and Validate is not called. A DBNull or unconvertible value makes
                    ' CType throw partway through, leaving the earlier fields already overwritten.
                    _IDConfigPages = CType(drConfigPages("IDConfigPages"), Integer)
                    _ConfigID = CType(drConfigPages("ConfigID"), Integer)
                    _Title = CType(drConfigPages("Title"), String)
                    _Name = CType(drConfigPages("Name"), String)
                    _Description = CType(drConfigPages("Description"), String)
                    _tabIndex = CType(drConfigPages("tabIndex"), Integer)
                    _tabid = CType(drConfigPages("tabid"), Integer)
                    _elid = CType(drConfigPages("elid"), Integer)
                    _ModuleDefID = CType(drConfigPages("ModuleDefID"), Integer)
                    _Release = CType(drConfigPages("Release"), Integer)
                    _LastUpdated = CType(drConfigPages("LastUpdated"), DateTime)
                    _IsValid = CType(drConfigPages("IsValid"), Integer)
                Else
                    ' Array mode runs only when the caller passes a non-Nothing array, even an
                    ' empty one; its contents are discarded and it is resized to the row count,
                    ' for example three rows give indices 0 to 2.
                    ReDim objConfigPages(dvConfigPages.Count - 1)
                    For Each drConfigPages In dvConfigPages
                        objConfigPages(intIndex) = New ConfigPages
                        ' Each row becomes a separate new object filled through Fill, so this
                        ' instance is not changed in array mode.
                        objConfigPages(intIndex).Fill(CType(drConfigPages("IDConfigPages"), Integer), CType(drConfigPages("ConfigID"), Integer), CType(drConfigPages("Title"), String), CType(drConfigPages("Name"), String), CType(drConfigPages("Description"), String), CType(drConfigPages("tabIndex"), Integer), CType(drConfigPages("tabid"), Integer), CType(drConfigPages("elid"), Integer), CType(drConfigPages("ModuleDefID"), Integer), CType(drConfigPages("Release"), Integer), CType(drConfigPages("LastUpdated"), DateTime), CType(drConfigPages("IsValid"), Integer))
                        intIndex += 1
                    Next
                End If
            Else
                ' An empty table sets the caller's array variable to Nothing in either mode and
                ' reports failure.
                objConfigPages = Nothing
                blnSuccess = False
            End If
        Catch objException As Exception
            If ThrowErrors Then
                RaiseError(Me, objException)
            Else
                ExceptionManager.Publish(objException)
            End If
            ' Failure is reported even when RaiseError returns normally. In array mode the array
            ' may already hold objects for the rows that were read before the error.
            blnSuccess = False
        End Try
        Return blnSuccess
    End Function

    ''' <summary>
    ''' Creates a new DataSet with a single "ConfigPages" table of twelve typed columns and assigns
    ''' it to the ByRef argument, discarding whatever that variable held. Returns True unless
    ''' building the schema throws.
    ''' </summary>
    Public Overloads Function CreateDataset(ByRef dsConfigPages As DataSet) As Boolean
        Dim blnSucces As Boolean = True
        Dim dtConfigPages As DataTable
        Dim dcConfigPages As DataColumn
        Try
            dsConfigPages = New DataSet
            dtConfigPages = dsConfigPages.Tables.Add("ConfigPages")

            ' The IDConfigPages column is kept in a variable so it can be made the primary key
            ' below.
            dcConfigPages = dtConfigPages.Columns.Add("IDConfigPages", System.Type.GetType("System.Int32"))
            ' Column names here must match the literal names used by ToDataSet, FromDataSet and
            ' the bag methods; renaming one means changing all of them.
            dtConfigPages.Columns.Add("ConfigID", System.Type.GetType("System.Int32"))
            dtConfigPages.Columns.Add("Title", System.Type.GetType("System.String"))
            dtConfigPages.Columns.Add("Name", System.Type.GetType("System.String"))
            dtConfigPages.Columns.Add("Description", System.Type.GetType("System.String"))
            dtConfigPages.Columns.Add("tabIndex", System.Type.GetType("System.Int32"))
            dtConfigPages.Columns.Add("tabid", System.Type.GetType("System.Int32"))
            dtConfigPages.Columns.Add("elid", System.Type.GetType("System.Int32"))
            dtConfigPages.Columns.Add("ModuleDefID", System.Type.GetType("System.Int32"))
            dtConfigPages.Columns.Add("Release", System.Type.GetType("System.Int32"))
            dtConfigPages.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
            dtConfigPages.Columns.Add("IsValid", System.Type.GetType("System.Int32"))
            ' The key constraint makes the table reject two rows with the same IDConfigPages
            ' value.
            dtConfigPages.PrimaryKey = New DataColumn() {dcConfigPages}

        Catch objException As Exception
            If ThrowErrors Then
                RaiseError(Me, objException)
            Else
                ExceptionManager.Publish(objException)
            End If
            blnSucces = False
        End Try
        Return blnSucces
    End Function

#End Region

#Region " PropertyBag Functions "

    ''' <summary>
    ''' Returns an editable bag whose values come from this instance, or from objConfigPages when
    ''' one is passed. Returns Nothing if the bag cannot be built or a value cannot be set.
    ''' </summary>
    Public Overloads Function ToPropertyBag(Optional ByRef objConfigPages As beldaVan.Transport.ConfigPages = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Dim pbConfigPages As beldaVan.Core.Support.PropertyBag
        Try
            ' CreatePropertyBag assigns the new bag to pbConfigPages and returns it, so a Nothing
            ' result means construction failed.
            If CreatePropertyBag(pbConfigPages, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            If objConfigPages Is Nothing Then
                ' Instance mode reads the private fields, bypassing the property getters.
                pbConfigPages.Properties("IDConfigPages").InitializeValues(_IDConfigPages)
                pbConfigPages.Properties("ConfigID").InitializeValues(_ConfigID)
                pbConfigPages.Properties("Title").InitializeValues(_Title)
                pbConfigPages.Properties("Name").InitializeValues(_Name)
                pbConfigPages.Properties("Description").InitializeValues(_Description)
                pbConfigPages.Properties("tabIndex").InitializeValues(_tabIndex)
                pbConfigPages.Properties("tabid").InitializeValues(_tabid)
                pbConfigPages.Properties("elid").InitializeValues(_elid)
                pbConfigPages.Properties("ModuleDefID").InitializeValues(_ModuleDefID)
                pbConfigPages.Properties("Release").InitializeValues(_Release)
                pbConfigPages.Properties("LastUpdated").InitializeValues(_LastUpdated)
                pbConfigPages.Properties("IsValid").InitializeValues(_IsValid)
            Else
                ' Object mode reads the other object's public getters; this instance is not
                ' changed.
                pbConfigPages.Properties("IDConfigPages").InitializeValues(objConfigPages.IDConfigPages)
                pbConfigPages.Properties("ConfigID").InitializeValues(objConfigPages.ConfigID)
                pbConfigPages.Properties("Title").InitializeValues(objConfigPages.Title)
                pbConfigPages.Properties("Name").InitializeValues(objConfigPages.Name)
                pbConfigPages.Properties("Description").InitializeValues(objConfigPages.Description)
                pbConfigPages.Properties("tabIndex").InitializeValues(objConfigPages.tabIndex)
                pbConfigPages.Properties("tabid").InitializeValues(objConfigPages.tabid)
                pbConfigPages.Properties("elid").InitializeValues(objConfigPages.elid)
                pbConfigPages.Properties("ModuleDefID").InitializeValues(objConfigPages.ModuleDefID)
                pbConfigPages.Properties("Release").InitializeValues(objConfigPages.Release)
                pbConfigPages.Properties("LastUpdated").InitializeValues(objConfigPages.LastUpdated)
                pbConfigPages.Properties("IsValid").InitializeValues(objConfigPages.IsValid)
            End If
        Catch objException As Exception
            If ThrowErrors Then
                RaiseError(Me, objException)
            Else
                ExceptionManager.Publish(objException)
            End If
            pbConfigPages = Nothing
        End Try
        Return pbConfigPages
    End Function

    ''' <summary>
    ''' Returns an editable bag filled from one row of a DataSet table, chosen by RowIndex and
    ''' TableIndex.
    ''' </summary>
    Public Overloads Function ToPropertyBag(ByRef dsConfigPages As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Dim pbConfigPages As beldaVan.Core.Support.PropertyBag
        Dim drConfigPages As DataRowView
        Dim blnSuccess As Boolean = True
        Dim dvConfigPages As DataView
        ' With no DataSet, a blank bag is returned with the default settings: DefaultProperty and
        ' DisplayProperty are not passed on here, so the default property is IDConfigPages and the
        ' display property is Nothing.
        If dsConfigPages Is Nothing Then Return CreatePropertyBag(pbConfigPages)
        Try
            If CreatePropertyBag(pbConfigPages, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            dvConfigPages = New DataView(dsConfigPages.Tables(TableIndex))
            ' A RowIndex past the last row returns the bag with no values initialised; for
            ' example, with 3 rows a RowIndex of 3 fails the check. A negative RowIndex passes the
            ' check, throws in the indexer and leads to Nothing.
            If dvConfigPages.Count > RowIndex Then
                drConfigPages = dvConfigPages(RowIndex)
                ' Raw cell values are passed unconverted, so a DBNull cell reaches
                ' InitializeValues as DBNull.
                pbConfigPages.Properties("IDConfigPages").InitializeValues(drConfigPages("IDConfigPages"))
                pbConfigPages.Properties("ConfigID").InitializeValues(drConfigPages("ConfigID"))
                pbConfigPages.Properties("Title").InitializeValues(drConfigPages("Title"))
                pbConfigPages.Properties("Name").InitializeValues(drConfigPages("Name"))
                pbConfigPages.Properties("Description").InitializeValues(drConfigPages("Description"))
                pbConfigPages.Properties("tabIndex").InitializeValues(drConfigPages("tabIndex"))
                pbConfigPages.Properties("tabid").InitializeValues(drConfigPages("tabid"))
                pbConfigPages.Properties("elid").InitializeValues(drConfigPages("elid"))
                pbConfigPages.Properties("ModuleDefID").InitializeValues(drConfigPages("ModuleDefID"))
                pbConfigPages.Properties("Release").InitializeValues(drConfigPages("Release"))
                pbConfigPages.Properties("LastUpdated").InitializeValues(drConfigPages("LastUpdated"))
                pbConfigPages.Properties("IsValid").InitializeValues(drConfigPages("IsValid"))
            End If
        Catch objException As Exception
            If ThrowErrors Then
                RaiseError(Me, objException)
            Else
                ExceptionManager.Publish(objException)
            End If
            pbConfigPages = Nothing
        End Try
        Return pbConfigPages
    End Function

    ''' <summary>
    ''' Same row selection and value copying as the DataSet overload of ToPropertyBag, but the bag
    ''' comes from CreatePreviewBag with its read-only flag set.
    ''' </summary>
    Public Overloads Function ToPreviewBag(ByRef dsConfigPages As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Dim pbConfigPages As beldaVan.Core.Support.PropertyBag
        Dim drConfigPages As DataRowView
        Dim blnSuccess As Boolean = True
        Dim dvConfigPages As DataView
        ' Unlike ToPropertyBag, the blank bag returned for a Nothing DataSet still receives the
        ' caller's DefaultProperty and DisplayProperty.
        If dsConfigPages Is Nothing Then Return CreatePreviewBag(pbConfigPages, True, DefaultProperty, DisplayProperty)
        Try
            If CreatePreviewBag(pbConfigPages, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            dvConfigPages = New DataView(dsConfigPages.Tables(TableIndex))
            If dvConfigPages.Count > RowIndex Then
                drConfigPages = dvConfigPages(RowIndex)
                pbConfigPages.Properties("IDConfigPages").InitializeValues(drConfigPages("IDConfigPages"))
                pbConfigPages.Properties("ConfigID").InitializeValues(drConfigPages("ConfigID"))
                pbConfigPages.Properties("Title").InitializeValues(drConfigPages("Title"))
                pbConfigPages.Properties("Name").InitializeValues(drConfigPages("Name"))
                pbConfigPages.Properties("Description").InitializeValues(drConfigPages("Description"))
                pbConfigPages.Properties("tabIndex").InitializeValues(drConfigPages("tabIndex"))
                pbConfigPages.Properties("tabid").InitializeValues(drConfigPages("tabid"))
                pbConfigPages.Properties("elid").InitializeValues(drConfigPages("elid"))
                pbConfigPages.Properties("ModuleDefID").InitializeValues(drConfigPages("ModuleDefID"))
                pbConfigPages.Properties("Release").InitializeValues(drConfigPages("Release"))
                pbConfigPages.Properties("LastUpdated").InitializeValues(drConfigPages("LastUpdated"))
                pbConfigPages.Properties("IsValid").InitializeValues(drConfigPages("IsValid"))
            End If
        Catch objException As Exception
            If ThrowErrors Then
                RaiseError(Me, objException)
            Else
                ExceptionManager.Publish(objException)
            End If
            pbConfigPages = Nothing
        End Try
        Return pbConfigPages
    End Function

    ''' <summary>
    ''' Builds one read-only bag per row and returns a Hashtable that maps each bag to a label.
    ''' Returns an empty table for a Nothing DataSet, an empty table or a caught exception, and
    ''' Nothing if a bag cannot be created.
    ''' </summary>
    Public Function ToPreviewBags(ByRef dsConfigPages As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
        Dim objHash As New Hashtable
        Dim drConfigPages As DataRowView
        Dim dvConfigPages As DataView
        Dim pbBag As beldaVan.Core.Support.PropertyBag
        ' A Nothing DataSet gives an empty Hashtable, not Nothing.
        If dsConfigPages Is Nothing Then Return objHash
        Try
            dvConfigPages = New DataView(dsConfigPages.Tables(TableIndex))
            For Each drConfigPages In dvConfigPages
                ' A new bag is built for every row. If one cannot be created, the method returns
                ' Nothing at once, so callers must handle both Nothing and an empty result.
                If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                pbBag.Properties("IDConfigPages").InitializeValues(drConfigPages("IDConfigPages"))
                pbBag.Properties("ConfigID").InitializeValues(drConfigPages("ConfigID"))
                pbBag.Properties("Title").InitializeValues(drConfigPages("Title"))
                pbBag.Properties("Name").InitializeValues(drConfigPages("Name"))
                pbBag.Properties("Description").InitializeValues(drConfigPages("Description"))
                pbBag.Properties("tabIndex").InitializeValues(drConfigPages("tabIndex"))
                pbBag.Properties("tabid").InitializeValues(drConfigPages("tabid"))
                pbBag.Properties("elid").InitializeValues(drConfigPages("elid"))
                pbBag.Properties("ModuleDefID").InitializeValues(drConfigPages("ModuleDefID"))
                pbBag.Properties("Release").InitializeValues(drConfigPages("Release"))
                pbBag.Properties("LastUpdated").InitializeValues(drConfigPages("LastUpdated"))
                pbBag.Properties("IsValid").InitializeValues(drConfigPages("IsValid"))
                ' The label is looked up in aHash under the key converted to a string, for example
                ' ID 7 looks up "7", and that entry's value is used; without aHash or a matching
                ' entry, the row's Title becomes the label.
                If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drConfigPages("IDConfigPages"))) Then
                    objHash.Add(pbBag, aHash(CStr(drConfigPages("IDConfigPages"))).value)
                Else
                    objHash.Add(pbBag, drConfigPages("Title"))
                End If
            Next

        Catch objException As Exception
            If ThrowErrors Then
                RaiseError(Me, objException)
            Else
                ExceptionManager.Publish(objException)
            End If
            ' Any rows already added are discarded, so a failure partway through never returns a
            ' partial map.
            objHash = New Hashtable
        End Try
        Return objHash
    End Function

    ''' <summary>
    ''' Copies bag values into this instance, into the object passed, or into a new object created
    ''' for the caller. Returns False for a Nothing bag or a caught exception.
    ''' </summary>
    Public Overloads Function FromPropertyBag(ByRef pbConfigPages As beldaVan.Core.Support.PropertyBag, Optional ByRef objConfigPages As beldaVan.Transport.ConfigPages = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
        ' A Nothing bag returns False before the error handling starts, so nothing is raised or
        ' published.
        If pbConfigPages Is Nothing Then Return False
        Dim blnSuccess As Boolean = True
        Try
            ' When CreateIfNothing is True and no object is passed, a new one is created and,
            ' because the parameter is ByRef, assigned back to the caller's variable; this
            ' instance is then left unchanged.
            If CreateIfNothing And objConfigPages Is Nothing Then objConfigPages = New ConfigPages
            If objConfigPages Is Nothing Then
                ' Instance mode writes fields directly, with no notifications, no dirty flag and
                ' no Validate. Value is converted implicitly to each field's type, and a value
                ' that cannot be converted throws after the earlier fields are already set.
                _IDConfigPages = pbConfigPages.Properties("IDConfigPages").Value
                ' ConfigID and ModuleDefID are read through RawValue.ToInt32, unlike the other
                ' fields, which take Value.
                _ConfigID = pbConfigPages.Properties("ConfigID").RawValue.ToInt32
                _Title = pbConfigPages.Properties("Title").Value
                _Name = pbConfigPages.Properties("Name").Value
                _Description = pbConfigPages.Properties("Description").Value
                _tabIndex = pbConfigPages.Properties("tabIndex").Value
                _tabid = pbConfigPages.Properties("tabid").Value
                _elid = pbConfigPages.Properties("elid").Value
                _ModuleDefID = pbConfigPages.Properties("ModuleDefID").RawValue.ToInt32
                _Release = pbConfigPages.Properties("Release").Value
                _LastUpdated = pbConfigPages.Properties("LastUpdated").Value
                _IsValid = pbConfigPages.Properties("IsValid").Value
            Else
                ' Object mode goes through the public setters, so each changed value raises
                ' PropertyChange, can be cancelled and marks the target object dirty; assigning
                ' IDConfigPages routes through the ID setter.
                objConfigPages.IDConfigPages = pbConfigPages.Properties("IDConfigPages").Value
                objConfigPages.ConfigID = pbConfigPages.Properties("ConfigID").RawValue.ToInt32
                objConfigPages.Title = pbConfigPages.Properties("Title").Value
                objConfigPages.Name = pbConfigPages.Properties("Name").Value
                objConfigPages.Description = pbConfigPages.Properties("Description").Value
                objConfigPages.tabIndex = pbConfigPages.Properties("tabIndex").Value
                objConfigPages.tabid = pbConfigPages.Properties("tabid").Value
                objConfigPages.elid = pbConfigPages.Properties("elid").Value
                objConfigPages.ModuleDefID = pbConfigPages.Properties("ModuleDefID").RawValue.ToInt32
                objConfigPages.Release = pbConfigPages.Properties("Release").Value
                objConfigPages.LastUpdated = pbConfigPages.Properties("LastUpdated").Value
                objConfigPages.IsValid = pbConfigPages.Properties("IsValid").Value
            End If
        Catch objException As Exception
            If ThrowErrors Then
                RaiseError(Me, objException)
            Else
                ExceptionManager.Publish(objException)
            End If
            blnSuccess = False
        End Try
        Return blnSuccess
    End Function

    ''' <summary>
    ''' Builds a new editable bag containing one spec per field, assigns it to the ByRef argument
    ''' and returns the same reference, or Nothing if construction throws.
    ''' </summary>
    Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Dim psSpec As beldaVan.Core.Support.PropertySpec
        Try
            pbBag = New beldaVan.Core.Support.PropertyBag
            ' Each spec takes its label, category and description from the Properties collection
            ' under the field's key, so every key used here must be one that LoadProperties
            ' registers.
            psSpec = New beldaVan.Core.Support.PropertySpec("IDConfigPages", Properties("IDConfigPages").Title, GetType(Integer), Properties("IDConfigPages").Category, Properties("IDConfigPages").Description)
            ' The key is shown but cannot be edited in the bag.
            psSpec.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            ' Without a caller-supplied default, IDConfigPages becomes the bag's default property;
            ' DisplayProperty is stored as given, even when it is Nothing.
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDConfigPages"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(psSpec)

            psSpec = New beldaVan.Core.Support.PropertySpec("ConfigID", Properties("ConfigID").Title, GetType(Integer), Properties("ConfigID").Category, Properties("ConfigID").Description)
            pbBag.Properties.Add(psSpec)

            ' Title and Name use a text spec and Description uses an HTML spec; each of these
            ' three passes an extra True argument that the plain specs do not take.
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
            pbBag.Properties.Add(psSpec)

            psSpec = New beldaVan.Core.Support.PropertyTextSpec("Name", Properties("Name").Title, GetType(String), Properties("Name").Category, Properties("Name").Description, True)
            pbBag.Properties.Add(psSpec)

            psSpec = New beldaVan.Core.Support.PropertyHTMLSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, True)
            pbBag.Properties.Add(psSpec)

            psSpec = New beldaVan.Core.Support.PropertySpec("tabIndex", Properties("tabIndex").Title, GetType(Integer), Properties("tabIndex").Category, Properties("tabIndex").Description)
            pbBag.Properties.Add(psSpec)

            psSpec = New beldaVan.Core.Support.PropertySpec("tabid", Properties("tabid").Title, GetType(Integer), Properties("tabid").Category, Properties("tabid").Description)
            pbBag.Properties.Add(psSpec)

            psSpec = New beldaVan.Core.Support.PropertySpec("elid", Properties("elid").Title, GetType(Integer), Properties("elid").Category, Properties("elid").Description)
            pbBag.Properties.Add(psSpec)

            psSpec = New beldaVan.Core.Support.PropertySpec("ModuleDefID", Properties("ModuleDefID").Title, GetType(Integer), Properties("ModuleDefID").Category, Properties("ModuleDefID").Description)
            pbBag.Properties.Add(psSpec)

            ' Release is a list spec whose items come from filling a temporary DropDownList
            ' through ReleaseDropdown and converting it to a hashtable; the list is rebuilt every
            ' time a bag is created.
            psSpec = New beldaVan.Core.Support.PropertyListSpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
            CType(psSpec, beldaVan.Core.Support.PropertyListSpec).ListItems = beldaVan.Core.Support.Utilities.ReturnHashTable(beldaVan.Core.Support.DropDowns.ReleaseDropdown(New System.Web.UI.WebControls.DropDownList, 0, True, "Internal Only", ""))
            pbBag.Properties.Add(psSpec)

            psSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(psSpec)

            psSpec = New beldaVan.Core.Support.PropertySpec("IsValid", Properties("IsValid").Title, GetType(Integer), Properties("IsValid").Category, Properties("IsValid").Description)
            pbBag.Properties.Add(psSpec)
        Catch objException As Exception
            If ThrowErrors Then
                RaiseError(Me, objException)
            Else
                ExceptionManager.Publish(objException)
            End If
            pbBag = Nothing
        End Try
        Return pbBag
    End Function

    ''' <summary>
    ''' Builds the same specs as CreatePropertyBag and then applies a bag-wide read-only flag, which
    ''' defaults to True; a change to one of the two spec lists has to be made in both.
    ''' </summary>
    Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Dim psSpec As beldaVan.Core.Support.PropertySpec
        Try
            pbBag = New beldaVan.Core.Support.PropertyBag
            psSpec = New beldaVan.Core.Support.PropertySpec("IDConfigPages", Properties("IDConfigPages").Title, GetType(Integer), Properties("IDConfigPages").Category, Properties("IDConfigPages").Description)
            psSpec.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDConfigPages"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(psSpec)

            psSpec = New beldaVan.Core.Support.PropertySpec("ConfigID", Properties("ConfigID").Title, GetType(Integer), Properties("ConfigID").Category, Properties("ConfigID").Description)
            pbBag.Properties.Add(psSpec)

            psSpec = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
            pbBag.Properties.Add(psSpec)

            psSpec = New beldaVan.Core.Support.PropertyTextSpec("Name", Properties("Name").Title, GetType(String), Properties("Name").Category, Properties("Name").Description, True)
            pbBag.Properties.Add(psSpec)

            psSpec = New beldaVan.Core.Support.PropertyHTMLSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, True)
            pbBag.Properties.Add(psSpec)

            psSpec = New beldaVan.Core.Support.PropertySpec("tabIndex", Properties("tabIndex").Title, GetType(Integer), Properties("tabIndex").Category, Properties("tabIndex").Description)
            pbBag.Properties.Add(psSpec)

            psSpec = New beldaVan.Core.Support.PropertySpec("tabid", Properties("tabid").Title, GetType(Integer), Properties("tabid").Category, Properties("tabid").Description)
            pbBag.Properties.Add(psSpec)

            psSpec = New beldaVan.Core.Support.PropertySpec("elid", Properties("elid").Title, GetType(Integer), Properties("elid").Category, Properties("elid").Description)
            pbBag.Properties.Add(psSpec)

            psSpec = New beldaVan.Core.Support.PropertySpec("ModuleDefID", Properties("ModuleDefID").Title, GetType(Integer), Properties("ModuleDefID").Category, Properties("ModuleDefID").Description)
            pbBag.Properties.Add(psSpec)

            psSpec = New beldaVan.Core.Support.PropertyListSpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
            CType(psSpec, beldaVan.Core.Support.PropertyListSpec).ListItems = beldaVan.Core.Support.Utilities.ReturnHashTable(beldaVan.Core.Support.DropDowns.ReleaseDropdown(New System.Web.UI.WebControls.DropDownList, 0, True, "Internal Only", ""))
            pbBag.Properties.Add(psSpec)

            psSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(psSpec)

            psSpec = New beldaVan.Core.Support.PropertySpec("IsValid", Properties("IsValid").Title, GetType(Integer), Properties("IsValid").Category, Properties("IsValid").Description)
            pbBag.Properties.Add(psSpec)

            ' The read-only flag is set on the whole bag only after all specs have been added, so
            ' it applies to every property rather than only to the key.
            pbBag.IsReadOnly = IsReadOnly

        Catch objException As Exception
            If ThrowErrors Then
                RaiseError(Me, objException)
            Else
                ExceptionManager.Publish(objException)
            End If
            pbBag = Nothing
        End Try
        Return pbBag
    End Function
#End Region

#Region " Properties Collection Functions "

    ''' <summary>
    ''' Registers, for each field key, the display title, description and category that the bag
    ''' builders read. Release and IsValid both use the title "Status" and differ only in
    ''' description and category.
    ''' </summary>
    Protected Overrides Sub LoadProperties()
        Properties.Add("IDConfigPages", New beldaVan.Core.Support.PropertyDefinition("IDConfigPages", "Unique ID", "The unique id assigned to the record", "Miscellaneous"))
        Properties.Add("ConfigID", New beldaVan.Core.Support.PropertyDefinition("ConfigID", "Configuration", "The configuration the page belongs to", "Miscellaneous"))
        Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title", "Title", "The public title displayed online", "General Information"))
        Properties.Add("Name", New beldaVan.Core.Support.PropertyDefinition("Name", "Name", "Internal name for page", "General Information"))
        Properties.Add("Description", New beldaVan.Core.Support.PropertyDefinition("Description", "Description", "A description about the page", "General Information"))
        Properties.Add("tabIndex", New beldaVan.Core.Support.PropertyDefinition("tabIndex", "Tab Focus", "The tab that should have focus when selected", "Miscellaneous"))
        Properties.Add("tabid", New beldaVan.Core.Support.PropertyDefinition("tabid", "Tab", "The tab the link belongs to", "Miscellaneous"))
        Properties.Add("elid", New beldaVan.Core.Support.PropertyDefinition("elid", "Page", "The page to link to", "Miscellaneous"))
        Properties.Add("ModuleDefID", New beldaVan.Core.Support.PropertyDefinition("ModuleDefID", "Suggested Module Definition", "The module definition that should exist on the page", "Miscellaneous"))
        Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release", "Status", "The current status of the page", "Miscellaneous"))
        Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated", "Last Updated", "The date the record was last updated", "Miscellaneous"))
        Properties.Add("IsValid", New beldaVan.Core.Support.PropertyDefinition("IsValid", "Status", "Whether the page passes validation", "General Information"))
    End Sub

#End Region

#Region " IConvertible Implementations"
    ''' <summary>
    ''' Reports Object, so callers cannot treat the record as a primitive type code; the conversions
    ''' below work on the key.
    ''' </summary>
    Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
        Return TypeCode.Object
    End Function

    ''' <summary>
    ''' True only for a positive key: a new object with ID 0 or a negative key converts to False.
    ''' </summary>
    Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
        If _IDConfigPages > 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Convert.ToByte throws OverflowException outside 0 to 255, so an object with ID 300 cannot be
    ''' converted.
    ''' </summary>
    Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
        Return Convert.ToByte(_IDConfigPages)
    End Function

    ''' <summary>
    ''' Treats the key as a character code: ID 65 gives 'A', and a negative key throws
    ''' OverflowException.
    ''' </summary>
    Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
        Return Convert.ToChar(_IDConfigPages)
    End Function

    ''' <summary>
    ''' The only conversion that does not use the key; it returns the LastUpdated timestamp.
    ''' </summary>
    Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime
        Return _LastUpdated
    End Function

    Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
        Return Convert.ToDecimal(_IDConfigPages)
    End Function

    Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
        Return Convert.ToDouble(_IDConfigPages)
    End Function

    Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
        Return Convert.ToInt16(_IDConfigPages)
    End Function

    ''' <summary>
    ''' Returns the key directly, so Convert.ToInt32 on this object yields its ID without a range
    ''' check.
    ''' </summary>
    Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
        Return _IDConfigPages
    End Function

    Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
        Return Convert.ToInt64(_IDConfigPages)
    End Function

    ''' <summary>
    ''' Throws OverflowException for keys outside -128 to 127.
    ''' </summary>
    Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
        Return Convert.ToSByte(_IDConfigPages)
    End Function

    Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
        Return Convert.ToSingle(_IDConfigPages)
    End Function

    Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
        Return Convert.ToString(_IDConfigPages)
    End Function

    ''' <summary>
    ''' Converts the key rather than the whole record, and the provider is ignored; for example,
    ''' String gives "42" for ID 42, while DateTime throws InvalidCastException.
    ''' </summary>
    Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
        Return Convert.ChangeType(_IDConfigPages, conversionType)
    End Function

    Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
        Return Convert.ToUInt16(_IDConfigPages)
    End Function

    ''' <summary>
    ''' The unsigned conversions throw OverflowException for a negative key.
    ''' </summary>
    Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
        Return Convert.ToUInt32(_IDConfigPages)
    End Function

    Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
        Return Convert.ToUInt64(_IDConfigPages)
    End Function

#End Region

End Class
End Namespace
