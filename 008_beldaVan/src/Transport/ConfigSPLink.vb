' Holds one ConfigSPLink record: an integer key, two integer link ids, a last-updated date, and
' the Force and Release integers. It converts that record to and from a DataSet whose schema
' CreateDataset builds, and to and from PropertyBag objects whose specs CreatePropertyBag and
' CreatePreviewBag build from the definitions that LoadProperties registers. Every property setter
' follows one pattern: skip unchanged values, call PropertyChange with a cancel flag, and only
' when not cancelled mark the object dirty, store the value and call Validate. Each conversion
' method catches its own exceptions and passes them to RaiseError when ThrowErrors is set, or
' publishes them through ExceptionManager otherwise, then returns a failure value. The
' IConvertible members convert the key, except ToDateTime, which returns the last-updated date.
Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Collections
Imports System.ComponentModel
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports beldaVan.Core.Support

Namespace Transport
    ''' <summary>
    ''' Serializes to XML as a "ConfigSPLink" root element, with each public property marked
    ''' XmlAttribute written as an attribute and the ID override excluded by XmlIgnore.
    ''' </summary>
    <Serializable(), XmlRootAttribute("ConfigSPLink")> Public Class ConfigSPLink
        Inherits Base
        Implements System.IConvertible

#Region "-- Private Variables --"
        ''' <summary>
        ''' Record key backing both ID and IDConfigSPLink; ToString, Equals and most IConvertible
        ''' conversions read it, and it stays 0 until it is assigned.
        ''' </summary>
        Private _IDConfigSPLink As Integer = 0
        Private _ConfigTablesID As Integer = 0
        Private _ConfigSPID As Integer = 0
        ''' <summary>
        ''' Defaults to the moment the object is constructed, so a new object carries its creation
        ''' time until a real value is filled in.
        ''' </summary>
        Private _LastUpdated As Date = Now
        Private _Force As Integer = 0
        Private _Release As Integer = 0
#End Region

#Region "-- Class Constructors --"
        ''' <summary>
        ''' Sets _Valid to True unconditionally; every constructor, Fill and each accepted setter
        ''' change call it, so the object is always reported valid.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub
        Public Sub New()
            MyBase.New("ConfigSPLink")
            Validate()
        End Sub
        ''' <summary>
        ''' Keeps the supplied cache manager in the inherited Cache member; the other constructors
        ''' leave Cache unset.
        ''' </summary>
        Public Sub New(ByRef aCache As Cache.CacheManager)
            MyBase.New("ConfigSPLink")

            Cache = aCache
            Validate()
        End Sub
        ''' <summary>
        ''' Writes the fields directly instead of through the property setters, so no PropertyChange
        ''' call is made and _IsDirty is not set.
        ''' </summary>
        Public Sub New(ByVal IDConfigSPLink As Integer, ByVal ConfigTablesID As Integer, ByVal ConfigSPID As Integer, ByVal LastUpdated As DateTime, ByVal Force As Integer, ByVal Release As Integer)
            MyBase.New("ConfigSPLink")

            _IDConfigSPLink = IDConfigSPLink
            _ConfigTablesID = ConfigTablesID
            _ConfigSPID = ConfigSPID
            _LastUpdated = LastUpdated
            _Force = Force
            _Release = Release
            Validate()
        End Sub
        ''' <summary>
        ''' Overwrites all six fields in place with the same direct assignment as the full
        ''' constructor, skipping change notification and the dirty flag; FromDataSet uses it to
        ''' load each row into a new element.
        ''' </summary>
        Public Sub Fill(ByVal IDConfigSPLink As Integer, ByVal ConfigTablesID As Integer, ByVal ConfigSPID As Integer, ByVal LastUpdated As DateTime, ByVal Force As Integer, ByVal Release As Integer)
            _IDConfigSPLink = IDConfigSPLink
            _ConfigTablesID = ConfigTablesID
            _ConfigSPID = ConfigSPID
            _LastUpdated = LastUpdated
            _Force = Force
            _Release = Release
            Validate()
        End Sub
        ''' <summary>
        ''' Returns only the key as text, for example "42" for id 42, so two records with the same
        ''' id print the same.
        ''' </summary>
        Public Overloads Function [ToString]() As String
            Return _IDConfigSPLink.ToString()
        End Function
        ''' <summary>
        ''' Two objects are equal only when they have exactly the same runtime type and the same
        ''' key, so any two unsaved records that both still have id 0 compare equal.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Me.GetType() IsNot obj.GetType() Then
                Return False
            End If
            Return DirectCast(obj, ConfigSPLink).IDConfigSPLink = Me.IDConfigSPLink
        End Function
#End Region

#Region "-- Class Interface Definitions --"
        'Public Properties

        <Browsable(False), XmlIgnore()> _
        Public Overrides Property ID() As Integer
            Get
                Return _IDConfigSPLink
            End Get
            Set(ByVal Value As Integer)
                ' Setting the current value again does nothing, so no notification is raised and
                ' the dirty flag stays as it was.
                If Value <> _IDConfigSPLink Then
                    Dim iCancel As Boolean = False
                    ' PropertyChange receives the new value first and the old value second; the
                    ' assignment below runs only if iCancel is still False after the call returns.
                    PropertyChange(Me, "IDConfigSPLink", Value, _IDConfigSPLink, iCancel)
                    If Not iCancel Then
                        _IsDirty = True
                        _IDConfigSPLink = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <Description("The unique id assigned to the record"), XmlAttribute("IDConfigSPLink")> Public Property IDConfigSPLink() As Integer
            Get
                Return _IDConfigSPLink
            End Get
            Set(ByVal Value As Integer)
                ' Routes through the ID setter so that both key properties share one change check,
                ' one "IDConfigSPLink" notification and one dirty flag.
                ID = Value
            End Set
        End Property
        <Description(""), XmlAttribute("ConfigTablesID")> Public Property ConfigTablesID() As Integer
            Get
                Return _ConfigTablesID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _ConfigTablesID Then
                    Dim iCancel As Boolean = False
                    PropertyChange(Me, "ConfigTablesID", Value, _ConfigTablesID, iCancel)
                    If Not iCancel Then
                        _IsDirty = True
                        _ConfigTablesID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("ConfigSPID")> Public Property ConfigSPID() As Integer
            Get
                Return _ConfigSPID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _ConfigSPID Then
                    Dim iCancel As Boolean = False
                    PropertyChange(Me, "ConfigSPID", Value, _ConfigSPID, iCancel)
                    If Not iCancel Then
                        _IsDirty = True
                        _ConfigSPID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description("The last time the record was updated"), XmlAttribute("LastUpdated")> Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
                ' The comparison uses the full DateTime, so a value that differs only in its time
                ' part still counts as a change.
                If Value <> _LastUpdated Then
                    Dim iCancel As Boolean = False
                    PropertyChange(Me, "LastUpdated", Value, _LastUpdated, iCancel)
                    If Not iCancel Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("Force")> Public Property Force() As Integer
            Get
                Return _Force
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Force Then
                    Dim iCancel As Boolean = False
                    PropertyChange(Me, "Force", Value, _Force, iCancel)
                    If Not iCancel Then
                        _IsDirty = True
                        _Force = Value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("Release")> Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Release Then
                    Dim iCancel As Boolean = False
                    PropertyChange(Me, "Release", Value, _Release, iCancel)
                    If Not iCancel Then
                        _IsDirty = True
                        _Release = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ' Public Methods 
        Public Function ToDataSet(Optional ByRef objConfigSPLink() As ConfigSPLink = Nothing) As DataSet
            ' With no array the single row comes from this instance's fields; with an array each
            ' element becomes one row and this instance's own values are ignored.
            Dim objConfigSPLinkLoop As ConfigSPLink
            Dim dsConfigSPLink As DataSet
            Dim drConfigSPLink As DataRow

            Try
                ' A new DataSet is built on every call; if CreateDataset fails the method returns
                ' Nothing.
                If CreateDataset(dsConfigSPLink) Then
                    ' An empty array yields a DataSet whose table has no rows.
                    If objConfigSPLink Is Nothing Then
                        drConfigSPLink = dsConfigSPLink.Tables("ConfigSPLink").NewRow
                        drConfigSPLink.Item("IDConfigSPLink") = _IDConfigSPLink
                        drConfigSPLink.Item("ConfigTablesID") = _ConfigTablesID
                        drConfigSPLink.Item("ConfigSPID") = _ConfigSPID
                        drConfigSPLink.Item("LastUpdated") = _LastUpdated
                        drConfigSPLink.Item("Force") = _Force
                        drConfigSPLink.Item("Release") = _Release
                        ' The table's primary key is IDConfigSPLink, so adding a second row with
                        ' an id already in the table throws; the catch below then leaves the
                        ' method returning Nothing.
                        dsConfigSPLink.Tables("ConfigSPLink").Rows.Add(drConfigSPLink)
                    Else
                        For Each objConfigSPLinkLoop In objConfigSPLink
                            drConfigSPLink = dsConfigSPLink.Tables("ConfigSPLink").NewRow
                            ' Reads ID, which returns the same field as IDConfigSPLink.
                            drConfigSPLink.Item("IDConfigSPLink") = objConfigSPLinkLoop.ID
                            drConfigSPLink.Item("ConfigTablesID") = objConfigSPLinkLoop.ConfigTablesID
                            drConfigSPLink.Item("ConfigSPID") = objConfigSPLinkLoop.ConfigSPID
                            drConfigSPLink.Item("LastUpdated") = objConfigSPLinkLoop.LastUpdated
                            drConfigSPLink.Item("Force") = objConfigSPLinkLoop.Force
                            drConfigSPLink.Item("Release") = objConfigSPLinkLoop.Release
                            dsConfigSPLink.Tables("ConfigSPLink").Rows.Add(drConfigSPLink)
                        Next
                    End If
                    Return dsConfigSPLink
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                ' When ThrowErrors is set RaiseError handles the exception; otherwise the
                ' exception is published and the caller only sees the Nothing result.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            ' Reached only after an exception has been handled, so callers must treat Nothing as
            ' failure.
            Return Nothing
        End Function
        ''' <summary>
        ''' With no array, the first row of the chosen table is loaded into this instance; with an
        ''' array, the array is rebuilt with one new object per row and this instance is left
        ''' unchanged.
        ''' </summary>
        Public Function FromDataSet(ByRef dsConfigSPLink As DataSet, Optional ByRef objConfigSPLink() As ConfigSPLink = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            Dim dvConfigSPLink As DataView
            Dim drvConfigSPLink As DataRowView
            Dim iLoop As Integer
            Dim bReturn As Boolean

            ' A missing DataSet returns False at once, leaving both the instance and the array
            ' untouched.
            If dsConfigSPLink Is Nothing Then Return False
            bReturn = True

            Try
                ' TableIndex picks a table by position; an index beyond the table count throws,
                ' and the catch below turns that into False.
                dvConfigSPLink = New DataView(dsConfigSPLink.Tables(TableIndex))
                ' An empty table sets the caller's array to Nothing and returns False, even when
                ' no array was passed in.
                If dvConfigSPLink.Count > 0 Then
                    iLoop = 0
                    ' Loads only row 0 and ignores any further rows.
                    If objConfigSPLink Is Nothing Then
                        drvConfigSPLink = dvConfigSPLink.Item(0)
                        ' Each Item returns an Object that is converted late-bound to the field
                        ' type, so a DBNull or non-numeric cell throws and the method returns
                        ' False with some fields possibly already overwritten.
                        _IDConfigSPLink = drvConfigSPLink.Item("IDConfigSPLink")
                        _ConfigTablesID = drvConfigSPLink.Item("ConfigTablesID")
                        _ConfigSPID = drvConfigSPLink.Item("ConfigSPID")
                        _LastUpdated = drvConfigSPLink.Item("LastUpdated")
                        _Force = drvConfigSPLink.Item("Force")
                        _Release = drvConfigSPLink.Item("Release")
                    Else
                        ' Sizes the array to the row count, for example indices 0 to 2 for three
                        ' rows, so iLoop never runs past the end.
                        ReDim objConfigSPLink(dvConfigSPLink.Count - 1)
                        For Each drvConfigSPLink In dvConfigSPLink
                            ' Each element is made with the parameterless constructor, so it has
                            ' no Cache, and Fill sets its fields without marking it dirty.
                            objConfigSPLink(iLoop) = New ConfigSPLink
                            objConfigSPLink(iLoop).Fill(drvConfigSPLink.Item("IDConfigSPLink"), drvConfigSPLink.Item("ConfigTablesID"), drvConfigSPLink.Item("ConfigSPID"), drvConfigSPLink.Item("LastUpdated"), drvConfigSPLink.Item("Force"), drvConfigSPLink.Item("Release"))
                            iLoop += 1
                        Next
                    End If
                Else
                    objConfigSPLink = Nothing
                    Return False
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return False
            End Try
            Return bReturn
        End Function
        ''' <summary>
        ''' Replaces whatever the ByRef argument held with a new DataSet holding one "ConfigSPLink"
        ''' table; ToDataSet looks the table up by that exact name.
        ''' </summary>
        Public Function CreateDataset(ByRef dsConfigSPLink As DataSet) As Boolean
            Dim dtConfigSPLink As DataTable
            Dim dcKey As DataColumn
            Dim bReturn As Boolean

            bReturn = True

            Try
                dsConfigSPLink = New DataSet
                dtConfigSPLink = dsConfigSPLink.Tables.Add("ConfigSPLink")
                ' The key column is kept in dcKey so it can become the table's primary key, which
                ' makes the table reject duplicate ids.
                dcKey = dtConfigSPLink.Columns.Add("IDConfigSPLink", System.Type.GetType("System.Int32"))
                dtConfigSPLink.Columns.Add("ConfigTablesID", System.Type.GetType("System.Int32"))
                dtConfigSPLink.Columns.Add("ConfigSPID", System.Type.GetType("System.Int32"))
                ' Columns are added in the same order and with the same types as the PropertySpecs
                ' in CreatePropertyBag, with LastUpdated as the only DateTime.
                dtConfigSPLink.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
                dtConfigSPLink.Columns.Add("Force", System.Type.GetType("System.Int32"))
                dtConfigSPLink.Columns.Add("Release", System.Type.GetType("System.Int32"))
                dtConfigSPLink.PrimaryKey = New DataColumn() {dcKey}
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                bReturn = False
            End Try
            Return bReturn
        End Function

        ''' <summary>
        ''' Fills a bag from this instance when no object is passed, otherwise from the passed
        ''' object's public getters.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objConfigSPLink As ConfigSPLink = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Dim pbConfigSPLink As PropertyBag
            Try
                ' Passes Nothing for the ByRef bag argument, so the bag comes only from the return
                ' value; a failed build makes this method return Nothing.
                pbConfigSPLink = CreatePropertyBag(Nothing, DefaultProperty, DisplayProperty)
                If pbConfigSPLink Is Nothing Then Return Nothing
                If objConfigSPLink Is Nothing Then
                    ' The property names used here must match the PropertySpec names added in
                    ' CreatePropertyBag, or the lookup fails and the catch returns Nothing.
                    pbConfigSPLink.Properties("IDConfigSPLink").InitializeValues(_IDConfigSPLink)
                    pbConfigSPLink.Properties("ConfigTablesID").InitializeValues(_ConfigTablesID)
                    pbConfigSPLink.Properties("ConfigSPID").InitializeValues(_ConfigSPID)
                    pbConfigSPLink.Properties("LastUpdated").InitializeValues(_LastUpdated)
                    pbConfigSPLink.Properties("Force").InitializeValues(_Force)
                    pbConfigSPLink.Properties("Release").InitializeValues(_Release)
                Else
                    pbConfigSPLink.Properties("IDConfigSPLink").InitializeValues(objConfigSPLink.IDConfigSPLink)
                    pbConfigSPLink.Properties("ConfigTablesID").InitializeValues(objConfigSPLink.ConfigTablesID)
                    pbConfigSPLink.Properties("ConfigSPID").InitializeValues(objConfigSPLink.ConfigSPID)
                    pbConfigSPLink.Properties("LastUpdated").InitializeValues(objConfigSPLink.LastUpdated)
                    pbConfigSPLink.Properties("Force").InitializeValues(objConfigSPLink.Force)
                    pbConfigSPLink.Properties("Release").InitializeValues(objConfigSPLink.Release)
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                pbConfigSPLink = Nothing
            End Try
            Return pbConfigSPLink
        End Function
    
        ''' <summary>
        ''' Builds a bag from one row of a DataSet instead of from an object.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsConfigSPLink As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Dim pbConfigSPLink As PropertyBag
            Dim dvConfigSPLink As DataView
            Dim drvConfigSPLink As DataRowView
            Dim bReturn As Boolean

            ' A missing DataSet still returns a bag of specs without values, built without the
            ' DefaultProperty and DisplayProperty arguments, so the default property becomes the
            ' key.
            If dsConfigSPLink Is Nothing Then Return CreatePropertyBag(Nothing)
            bReturn = True

            Try
                pbConfigSPLink = CreatePropertyBag(Nothing, DefaultProperty, DisplayProperty)
                If pbConfigSPLink Is Nothing Then Return Nothing
                dvConfigSPLink = New DataView(dsConfigSPLink.Tables(TableIndex))
                ' A RowIndex beyond the last row returns the bag with specs but no values; for
                ' example with two rows, RowIndex 2 skips the fill.
                If dvConfigSPLink.Count > RowIndex Then
                    drvConfigSPLink = dvConfigSPLink.Item(RowIndex)

                    ' Cell values are passed straight through as Objects, so a DBNull cell reaches
                    ' InitializeValues unchanged.
                    pbConfigSPLink.Properties("IDConfigSPLink").InitializeValues(drvConfigSPLink.Item("IDConfigSPLink"))
                    pbConfigSPLink.Properties("ConfigTablesID").InitializeValues(drvConfigSPLink.Item("ConfigTablesID"))
                    pbConfigSPLink.Properties("ConfigSPID").InitializeValues(drvConfigSPLink.Item("ConfigSPID"))
                    pbConfigSPLink.Properties("LastUpdated").InitializeValues(drvConfigSPLink.Item("LastUpdated"))
                    pbConfigSPLink.Properties("Force").InitializeValues(drvConfigSPLink.Item("Force"))
                    pbConfigSPLink.Properties("Release").InitializeValues(drvConfigSPLink.Item("Release"))
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                pbConfigSPLink = Nothing
            End Try
            Return pbConfigSPLink
        End Function
        ''' <summary>
        ''' Works like the DataSet overload of ToPropertyBag, but builds the bag through
        ''' CreatePreviewBag with IsReadOnly set to True.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsConfigSPLink As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Dim pbConfigSPLink As PropertyBag
            Dim dvConfigSPLink As DataView
            Dim drvConfigSPLink As DataRowView
            Dim bReturn As Boolean

            ' The missing-DataSet case returns a plain bag from CreatePropertyBag, so that bag
            ' does not get the read-only flag a preview bag gets.
            If dsConfigSPLink Is Nothing Then Return CreatePropertyBag(Nothing)
            bReturn = True

            Try
                pbConfigSPLink = CreatePreviewBag(Nothing, True, DefaultProperty, DisplayProperty)
                If pbConfigSPLink Is Nothing Then Return Nothing
                dvConfigSPLink = New DataView(dsConfigSPLink.Tables(TableIndex))
                If dvConfigSPLink.Count > RowIndex Then
                    drvConfigSPLink = dvConfigSPLink.Item(RowIndex)

                    pbConfigSPLink.Properties("IDConfigSPLink").InitializeValues(drvConfigSPLink.Item("IDConfigSPLink"))
                    pbConfigSPLink.Properties("ConfigTablesID").InitializeValues(drvConfigSPLink.Item("ConfigTablesID"))
                    pbConfigSPLink.Properties("ConfigSPID").InitializeValues(drvConfigSPLink.Item("ConfigSPID"))
                    pbConfigSPLink.Properties("LastUpdated").InitializeValues(drvConfigSPLink.Item("LastUpdated"))
                    pbConfigSPLink.Properties("Force").InitializeValues(drvConfigSPLink.Item("Force"))
                    pbConfigSPLink.Properties("Release").InitializeValues(drvConfigSPLink.Item("Release"))
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                pbConfigSPLink = Nothing
            End Try
            Return pbConfigSPLink
        End Function
        ''' <summary>
        ''' Returns a Hashtable with one preview bag per row as the key; the value is either the
        ''' row's id or the value mapped to that id in aHash.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsConfigSPLink As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            Dim hshOut As New Hashtable
            Dim dvConfigSPLink As DataView
            Dim drvConfigSPLink As DataRowView
            Dim pbConfigSPLink As PropertyBag

            ' A missing DataSet returns an empty table, while a failed bag build below returns
            ' Nothing, so callers must check both.
            If dsConfigSPLink Is Nothing Then Return hshOut

            Try
                dvConfigSPLink = New DataView(dsConfigSPLink.Tables(TableIndex))
                For Each drvConfigSPLink In dvConfigSPLink
                    pbConfigSPLink = CreatePreviewBag(Nothing, True, DefaultProperty, DisplayProperty)
                    ' One failed bag abandons the whole result, including bags already made for
                    ' earlier rows.
                    If pbConfigSPLink Is Nothing Then Return Nothing

                    pbConfigSPLink.Properties("IDConfigSPLink").InitializeValues(drvConfigSPLink.Item("IDConfigSPLink"))
                    pbConfigSPLink.Properties("ConfigTablesID").InitializeValues(drvConfigSPLink.Item("ConfigTablesID"))
                    pbConfigSPLink.Properties("ConfigSPID").InitializeValues(drvConfigSPLink.Item("ConfigSPID"))
                    pbConfigSPLink.Properties("LastUpdated").InitializeValues(drvConfigSPLink.Item("LastUpdated"))
                    pbConfigSPLink.Properties("Force").InitializeValues(drvConfigSPLink.Item("Force"))
                    pbConfigSPLink.Properties("Release").InitializeValues(drvConfigSPLink.Item("Release"))

                    ' Looks up the id as a string, for example "7" for id 7; when aHash has that
                    ' key the stored entry's value is used instead of the id.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drvConfigSPLink.Item("IDConfigSPLink"))) Then
                        hshOut.Add(pbConfigSPLink, aHash.Item(CStr(drvConfigSPLink.Item("IDConfigSPLink"))).value)
                    Else
                        hshOut.Add(pbConfigSPLink, drvConfigSPLink.Item("IDConfigSPLink"))
                    End If
                Next
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Any exception discards the partial result and returns an empty Hashtable, which
                ' looks the same as a DataSet with no rows.
                hshOut = New Hashtable
            End Try
            Return hshOut
        End Function
        ''' <summary>
        ''' Copies bag values either into this instance's fields or, through its setters, into a
        ''' target object; CreateIfNothing makes a new target when none is given.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbConfigSPLink As PropertyBag, Optional ByRef objConfigSPLink As ConfigSPLink = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            Dim bReturn As Boolean
            If pbConfigSPLink Is Nothing Then Return False
            bReturn = True
            Try
                ' The new object is handed back through the ByRef argument, so with
                ' CreateIfNothing set the values go to that object and this instance stays
                ' unchanged.
                If CreateIfNothing And objConfigSPLink Is Nothing Then objConfigSPLink = New ConfigSPLink
                If objConfigSPLink Is Nothing Then
                    ' Assigns fields directly, so this path raises no PropertyChange, leaves
                    ' _IsDirty unchanged and does not call Validate.
                    _IDConfigSPLink = pbConfigSPLink.Properties("IDConfigSPLink").Value
                    ' The two link ids are read through RawValue.ToInt32(), while the other values
                    ' come from Value and are converted late-bound to the field type.
                    _ConfigTablesID = pbConfigSPLink.Properties("ConfigTablesID").RawValue.ToInt32()
                    _ConfigSPID = pbConfigSPLink.Properties("ConfigSPID").RawValue.ToInt32()
                    _LastUpdated = pbConfigSPLink.Properties("LastUpdated").Value
                    _Force = pbConfigSPLink.Properties("Force").Value
                    _Release = pbConfigSPLink.Properties("Release").Value
                Else
                    ' Goes through the public setters, so each changed value raises
                    ' PropertyChange, can be cancelled and marks the target dirty.
                    objConfigSPLink.IDConfigSPLink = pbConfigSPLink.Properties("IDConfigSPLink").Value
                    objConfigSPLink.ConfigTablesID = pbConfigSPLink.Properties("ConfigTablesID").RawValue.ToInt32()
                    objConfigSPLink.ConfigSPID = pbConfigSPLink.Properties("ConfigSPID").RawValue.ToInt32()
                    objConfigSPLink.LastUpdated = pbConfigSPLink.Properties("LastUpdated").Value
                    objConfigSPLink.Force = pbConfigSPLink.Properties("Force").Value
                    objConfigSPLink.Release = pbConfigSPLink.Properties("Release").Value
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                bReturn = False
            End Try
            Return bReturn
        End Function
        ''' <summary>
        ''' Always replaces the ByRef bag with a new one and returns it; each spec takes its title,
        ''' category and description from the Properties definition of the same name.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Dim psPropSpec As PropertySpec
            Try
                pbBag = New PropertyBag

                ' A name missing from Properties makes the lookup fail, the exception is handled
                ' below and the method returns Nothing, so these names must match LoadProperties.
                psPropSpec = New PropertySpec("IDConfigSPLink", Properties("IDConfigSPLink").Title, GetType(System.Int32), Properties("IDConfigSPLink").Category, Properties("IDConfigSPLink").Description)
                ' Only the key spec is marked read-only, so the other values stay editable in the
                ' bag.
                psPropSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                ' When no default property is given, the key becomes the bag's default property;
                ' DisplayProperty is copied as given, even when it is Nothing.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDConfigSPLink"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If

                pbBag.Properties.Add(psPropSpec)
                psPropSpec = New PropertySpec("ConfigTablesID", Properties("ConfigTablesID").Title, GetType(System.Int32), Properties("ConfigTablesID").Category, Properties("ConfigTablesID").Description)
                pbBag.Properties.Add(psPropSpec)
                psPropSpec = New PropertySpec("ConfigSPID", Properties("ConfigSPID").Title, GetType(System.Int32), Properties("ConfigSPID").Category, Properties("ConfigSPID").Description)
                pbBag.Properties.Add(psPropSpec)
                psPropSpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(psPropSpec)
                psPropSpec = New PropertySpec("Force", Properties("Force").Title, GetType(System.Int32), Properties("Force").Category, Properties("Force").Description)
                pbBag.Properties.Add(psPropSpec)
                psPropSpec = New PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(psPropSpec)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Builds the same six specs as CreatePropertyBag and also sets the bag's read-only flag
        ''' from IsReadOnly.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Dim psPropSpec As PropertySpec
            Try
                pbBag = New PropertyBag

                psPropSpec = New PropertySpec("IDConfigSPLink", Properties("IDConfigSPLink").Title, GetType(System.Int32), Properties("IDConfigSPLink").Category, Properties("IDConfigSPLink").Description)
                psPropSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDConfigSPLink"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If

                pbBag.Properties.Add(psPropSpec)
                psPropSpec = New PropertySpec("ConfigTablesID", Properties("ConfigTablesID").Title, GetType(System.Int32), Properties("ConfigTablesID").Category, Properties("ConfigTablesID").Description)
                pbBag.Properties.Add(psPropSpec)
                psPropSpec = New PropertySpec("ConfigSPID", Properties("ConfigSPID").Title, GetType(System.Int32), Properties("ConfigSPID").Category, Properties("ConfigSPID").Description)
                pbBag.Properties.Add(psPropSpec)
                psPropSpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(psPropSpec)
                psPropSpec = New PropertySpec("Force", Properties("Force").Title, GetType(System.Int32), Properties("Force").Category, Properties("Force").Description)
                pbBag.Properties.Add(psPropSpec)
                psPropSpec = New PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(psPropSpec)
                ' Set after all specs are added, so the flag covers the bag as a whole; with
                ' False, only the key spec stays read-only.
                pbBag.IsReadOnly = IsReadOnly
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Registers one definition per field under the names the bag builders look up; LastUpdated
        ''' and Release also get a title, description and category, and Release is titled "Status".
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Properties.Add("IDConfigSPLink", New PropertyDefinition("IDConfigSPLink"))
            Properties.Add("ConfigTablesID", New PropertyDefinition("ConfigTablesID"))
            Properties.Add("ConfigSPID", New PropertyDefinition("ConfigSPID"))
            Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
            Properties.Add("Force", New PropertyDefinition("Force"))
            Properties.Add("Release", New PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
        End Sub
#End Region

#Region "-- Interface Implementation --"
        ''' <summary>
        ''' Reports Object, so callers cannot treat the record as a primitive type; each member
        ''' below converts either the key or, for ToDateTime, the last-updated date.
        ''' </summary>
        Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        ''' <summary>
        ''' True only for a positive key, so a new record with id 0, or one with a negative id,
        ''' converts to False.
        ''' </summary>
        Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            If _IDConfigSPLink > 0 Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Convert.ToByte throws OverflowException outside 0 to 255, for example for id 300.
        ''' </summary>
        Function ToByte(ByVal provider As System.IFormatProvider) As System.Byte Implements System.IConvertible.ToByte
            Return Convert.ToByte(_IDConfigSPLink)
        End Function
        Function ToChar(ByVal provider As System.IFormatProvider) As System.Char Implements System.IConvertible.ToChar
            ' Treats the key as a character code, for example 65 gives "A", and throws
            ' OverflowException for a negative id.
            Return Convert.ToChar(_IDConfigSPLink)
        End Function

        ''' <summary>
        ''' Returns the last-updated date rather than anything derived from the key.
        ''' </summary>
        Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime
            Return _LastUpdated
        End Function

        Function ToDecimal(ByVal provider As System.IFormatProvider) As System.Decimal Implements System.IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDConfigSPLink)
        End Function

        Function ToDouble(ByVal provider As System.IFormatProvider) As System.Double Implements System.IConvertible.ToDouble
            Return Convert.ToDouble(_IDConfigSPLink)
        End Function

        ''' <summary>
        ''' Throws OverflowException for keys above 32767 or below -32768.
        ''' </summary>
        Function ToInt16(ByVal provider As System.IFormatProvider) As System.Int16 Implements System.IConvertible.ToInt16
            Return Convert.ToInt16(_IDConfigSPLink)
        End Function

        ''' <summary>
        ''' Returns the key as it is, so this conversion never overflows.
        ''' </summary>
        Function ToInt32(ByVal provider As System.IFormatProvider) As System.Int32 Implements System.IConvertible.ToInt32
            Return _IDConfigSPLink
        End Function

        Function ToInt64(ByVal provider As System.IFormatProvider) As System.Int64 Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(_IDConfigSPLink)
        End Function

        Function ToSByte(ByVal provider As System.IFormatProvider) As System.SByte Implements System.IConvertible.ToSByte
            ' Only keys from -128 to 127 convert; anything else throws OverflowException.
            Return Convert.ToSByte(_IDConfigSPLink)
        End Function

        Function ToSingle(ByVal provider As System.IFormatProvider) As System.Single Implements System.IConvertible.ToSingle
            Return Convert.ToSingle(_IDConfigSPLink)
        End Function

        Overloads Function ToString(ByVal provider As System.IFormatProvider) As System.String Implements System.IConvertible.ToString
            ' Produces the same text as the parameterless ToString; the provider argument is not
            ' used.
            Return Convert.ToString(_IDConfigSPLink)
        End Function

        Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            ' Converts the key, not the whole record, to the requested type, for example "42" when
            ' String is requested; the provider argument is not passed on.
            Return Convert.ChangeType(_IDConfigSPLink, conversionType)
        End Function

        Function ToUInt16(ByVal provider As System.IFormatProvider) As System.UInt16 Implements System.IConvertible.ToUInt16
            ' Negative keys throw OverflowException here and in the other unsigned conversions
            ' below.
            Return Convert.ToUInt16(_IDConfigSPLink)
        End Function

        Function ToUInt32(ByVal provider As System.IFormatProvider) As System.UInt32 Implements System.IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDConfigSPLink)
        End Function

        Function ToUInt64(ByVal provider As System.IFormatProvider) As System.UInt64 Implements System.IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDConfigSPLink)
        End Function

#End Region

    End Class
End Namespace
