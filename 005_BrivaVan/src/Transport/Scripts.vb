' Holds one row of a Scripts table as an object with ten typed fields, and moves those values
' between several shapes: the object itself, a one-table DataSet, editable or read-only
' PropertyBag instances, and a Hashtable that pairs preview bags with labels. The property setters
' send each real change through PropertyChange, which can cancel it, and then mark the object
' dirty and run Validate again. The constructors, Fill and the FromDataSet and FromPropertyBag
' paths that target this instance write the backing fields directly instead. LoadProperties
' registers one definition per column, and both bag builders read titles, categories and
' descriptions from those definitions, so column names must match across every method. Conversion
' errors go either to RaiseError or to ExceptionManager depending on ThrowErrors, and the method
' then reports failure with Nothing or False.
Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.Data
Imports System.Xml
Imports System.Xml.Serialization

Imports beldaVan.Cache
Imports beldaVan.Core.Support
Imports beldaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport

    ' ********************************************************************************************************
    '
    ' transScripts
    '
    ' Implements the Scripts Transport object
    '  this is intended to encapsulate a single entry in the Scripts table
    '
    ' ********************************************************************************************************
    ''' <exclude />
    <Serializable(), XmlRoot("Scripts")> _
    Public Class Scripts
        Inherits beldaVan.Transport.Base
        Implements IConvertible

#Region " class properties "

        ' *********************************************************************************************************
        ' Properties
        '
        ' DataBase mapped properties for the Scripts table in the database
        ' *********************************************************************************************************

        Private _IDScripts As Integer = 0 '   bound to database column IDScripts
        ''' <summary>
        ''' The backing fields below are written directly by the constructors, Fill, FromDataSet and
        ''' FromPropertyBag when those target this instance. Renaming a field or changing its type
        ''' therefore has to be repeated in each of those places, in CreateDataset and in the bag
        ''' builders.
        ''' </summary>
        Private _CreatedByUsersID As Integer = 0 '  bound to database column CreatedByUsersID
        ''' <summary>
        ''' Stays at 1 January 1970 until a constructor, Fill, a setter or a load replaces it. A
        ''' fresh object written out through ToDataSet carries that date.
        ''' </summary>
        Private _CreatedDate As Date = #1/1/1970# '   bound to database column CreatedDate
        Private _Title As String = "" '   bound to database column Title
        Private _ScriptLang As String = "" '   bound to database column ScriptLang
        Private _ScriptSrc As String = "" '   bound to database column ScriptSrc
        Private _ScriptType As String = "" '   bound to database column ScriptType
        Private _PortalID As Integer = 0 '  bound to database column PortalID
        Private _Release As Integer = 0 '  bound to database column Release
        ''' <summary>
        ''' Now is evaluated once per instance when the field initializer runs. A fresh object
        ''' reports its construction time here, and ToDateTime returns that time until something
        ''' overwrites it.
        ''' </summary>
        Private _LastUpdated As Date = Now '   bound to database column LastUpdated

#End Region

#Region " base class overrides "

        ' *********************************************************************************************************
        ' Validate()
        '
        ' base class override - validates the following business rules
        '
        '   - none
        '
        ' *********************************************************************************************************
        Public Overrides Sub Validate()
            ' No business rules exist, so every object is marked valid. Every setter, constructor
            ' and Fill calls this method after changing data, so a rule added here is rechecked on
            ' each of those paths.
            _Valid = True
        End Sub

#End Region

#Region " new "

        ''' <summary>
        ''' Builds an empty record with the default field values and passes the table name Scripts
        ''' to the base constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New("Scripts")
            ' Runs after the base constructor, so _Valid is set before the new object is handed
            ' out.
            Validate()
        End Sub

        ''' <summary>
        ''' Same as the parameterless constructor, but also stores the given cache manager in the
        ''' base Cache property. The other constructors do not assign Cache.
        ''' </summary>
        Public Sub New(ByRef aCache As CacheManager)
            MyBase.new("Scripts")
            Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Loads all ten values in one step without raising PropertyChange and without touching
        ''' _IsDirty. Building an object this way is therefore not treated as an edit of its fields.
        ''' </summary>
        Public Sub New(ByVal IDScripts As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal ScriptLang As String, ByVal ScriptSrc As String, ByVal ScriptType As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)
            MyBase.New("Scripts")

            _IDScripts = IDScripts
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _Title = Title
            _ScriptLang = ScriptLang
            _ScriptSrc = ScriptSrc
            _ScriptType = ScriptType
            _PortalID = PortalID
            _Release = Release
            _LastUpdated = LastUpdated
            ' Validate runs once, after every field is in place, instead of once per field as the
            ' setters would.
            Validate()
        End Sub

        ' *********************************************************************************************************
        ' Fill(IDScripts, CreatedByUsersID, CreatedDate, ScriptTitle, ScriptLang, ScriptSrc, ScriptType, PortalID, Release, LastUpdated)
        '
        ' included for convenience
        ' *********************************************************************************************************
        Public Sub Fill(ByVal IDScripts As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal ScriptLang As String, ByVal ScriptSrc As String, ByVal ScriptType As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)
            ' Mirrors the full constructor for an existing instance. Fields are overwritten
            ' directly, so no PropertyChange handler can veto the new values and _IsDirty keeps
            ' whatever it held. FromDataSet uses this to load each new array element.
            _IDScripts = IDScripts
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _Title = Title
            _ScriptLang = ScriptLang
            _ScriptSrc = ScriptSrc
            _ScriptType = ScriptType
            _PortalID = PortalID
            _Release = Release
            _LastUpdated = LastUpdated
            ' Runs once after all ten assignments, the same as in the full constructor.
            Validate()
        End Sub

#End Region

#Region " overrides "

        ''' <summary>
        ''' Returns the record's ID as text; for example, ID 42 yields "42". The IConvertible
        ''' ToString overload further down produces the same string.
        ''' </summary>
        Overloads Function [ToString]() As String
            Return _IDScripts.ToString
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' The exact runtime types must match. An instance of a derived class therefore never
            ' equals a plain Scripts object, even when both carry the same ID.
            If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
                Return False
            End If

            ' Equality rests on the ID alone. Two records with different titles but the same ID 7
            ' are equal, and so are two unsaved records that both still hold ID 0.
            Return (CType(obj, Scripts).IDScripts = Me.IDScripts)
        End Function
#End Region

#Region " properties "

        ''' <summary>
        ''' ID is the base class's generic key and is hidden from designers and from XML output.
        ''' IDScripts below exposes the same backing field as an XML attribute.
        ''' </summary>
        <Browsable(False), XmlIgnore()> _
        Public Overrides Property ID() As int32
            Get
                Return _IDScripts
            End Get
            Set(ByVal Value As int32)
                ' Assigning the current value does nothing: no change event fires and the object
                ' is not marked dirty.
                If Value <> _IDScripts Then
                    Dim cancel As Boolean = False
                    ' The change is announced before the field is touched, with the column name
                    ' IDScripts, the new and old values, and the cancel flag.
                    PropertyChange(Me, "IDScripts", Value, _IDScripts, cancel)

                    ' The new value is stored, the object marked dirty and Validate rerun only
                    ' when cancel is still False after the notification. A vetoed change leaves
                    ' both the field and the dirty flag as they were.
                    If Not cancel Then
                        _IsDirty = True
                        _IDScripts = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("IDScripts"), Description("The unique id assigned to the record")> _
        Public Property IDScripts() As Integer
            Get
                Return _IDScripts
            End Get
            Set(ByVal Value As Integer)
                ' Delegates to ID, so the compare, notify, dirty and validate steps live in a
                ' single setter for both names of the key.
                ID = Value
            End Set
        End Property

        <XmlAttribute("CreatedByUsersID"), Description("")> _
        Public Property CreatedByUsersID() As Integer
            Get
                Return _CreatedByUsersID
            End Get
            Set(ByVal Value As Integer)
                ' Same pattern as the ID setter: compare with the stored value, notify using the
                ' column name, then store, mark dirty and validate unless the change was
                ' cancelled.
                If Value <> _CreatedByUsersID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, cancel)

                    If Not cancel Then
                        _IsDirty = True
                        _CreatedByUsersID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("CreatedDate"), Description("")> _
        Public Property CreatedDate() As Date
            Get
                Return _CreatedDate
            End Get
            Set(ByVal Value As Date)
                ' Dates compare by full value including time of day. Reassigning the same calendar
                ' day with a different time therefore counts as a change and fires PropertyChange.
                If Value <> _CreatedDate Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "CreatedDate", Value, _CreatedDate, cancel)

                    If Not cancel Then
                        _IsDirty = True
                        _CreatedDate = Value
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
            Set(ByVal Value As String)
                ' VB string comparison treats Nothing and an empty string as equal. Setting Title
                ' to Nothing while it holds "" fires no event, and the field stays "".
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

        <XmlAttribute("ScriptLang"), Description("")> _
        Public Property ScriptLang() As String
            Get
                Return _ScriptLang
            End Get
            Set(ByVal Value As String)
                ' As with Title, Nothing and "" count as the same value here, so switching between
                ' them is not recorded as an edit.
                If Value <> _ScriptLang Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ScriptLang", Value, _ScriptLang, cancel)

                    If Not cancel Then
                        _IsDirty = True
                        _ScriptLang = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ScriptSrc"), Description("")> _
        Public Property ScriptSrc() As String
            Get
                Return _ScriptSrc
            End Get
            Set(ByVal Value As String)
                ' Same rule: only a value that differs as text from the stored source string
                ' raises PropertyChange and marks the object dirty.
                If Value <> _ScriptSrc Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ScriptSrc", Value, _ScriptSrc, cancel)

                    If Not cancel Then
                        _IsDirty = True
                        _ScriptSrc = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ScriptType"), Description("")> _
        Public Property ScriptType() As String
            Get
                Return _ScriptType
            End Get
            Set(ByVal Value As String)
                ' A cancelled change leaves the previous type string in place, and Validate is not
                ' rerun.
                If Value <> _ScriptType Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ScriptType", Value, _ScriptType, cancel)

                    If Not cancel Then
                        _IsDirty = True
                        _ScriptType = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("PortalID"), Description("")> _
        Public Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)
                ' The name passed to PropertyChange matches the property and the DataSet column,
                ' which lets one handler tell the fields apart.
                If Value <> _PortalID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "PortalID", Value, _PortalID, cancel)

                    If Not cancel Then
                        _IsDirty = True
                        _PortalID = Value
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
            Set(ByVal Value As Integer)
                ' Same compare, notify, store, mark dirty and validate sequence as the other
                ' integer properties.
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

        <XmlAttribute("LastUpdated"), Description("The last time the record was updated")> _
        Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
                ' Setting this field is itself an edit: it raises PropertyChange and marks the
                ' object dirty like any other property.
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

#End Region

#Region " methods "

        ' *********************************************************************************************************
        ' ToDataSet(dsScripts, objScripts)
        '
        ' clones the object in dataset form for serialization or data transfer
        '
        ' *********************************************************************************************************
        Public Function ToDataSet(Optional ByRef objScripts() As Scripts = Nothing) As DataSet
            ' Builds a new DataSet through CreateDataset and fills its Scripts table either from
            ' this instance or from every element of the passed array. The array is only read and
            ' is never reassigned, despite being ByRef.
            Try
                Dim dsScripts As DataSet
                ' When CreateDataset reports False, control skips to the final Return Nothing.
                If CreateDataset(dsScripts) Then

                    ' With no array, exactly one row is produced from this object's own fields.
                    If objScripts Is Nothing Then

                        Dim drNew As DataRow
                        drNew = dsScripts.Tables("Scripts").NewRow
                        drNew("IDScripts") = _IDScripts
                        drNew("CreatedByUsersID") = _CreatedByUsersID
                        drNew("CreatedDate") = _CreatedDate
                        drNew("Title") = _Title
                        drNew("ScriptLang") = _ScriptLang
                        drNew("ScriptSrc") = _ScriptSrc
                        drNew("ScriptType") = _ScriptType
                        drNew("PortalID") = _PortalID
                        drNew("Release") = _Release
                        drNew("LastUpdated") = _LastUpdated
                        ' The table's primary key is IDScripts, so adding a row whose ID is
                        ' already present makes Rows.Add throw a ConstraintException.
                        dsScripts.Tables("Scripts").Rows.Add(drNew)
                    Else
                        Dim drNew As DataRow
                        ' An empty array yields a DataSet that has the schema but zero rows. A
                        ' Nothing element throws when its ID is read, which sends the whole call
                        ' to the Catch block.
                        For Each objT As Scripts In objScripts

                            drNew = dsScripts.Tables("Scripts").NewRow
                            drNew("IDScripts") = objT.ID
                            drNew("CreatedByUsersID") = objT.CreatedByUsersID
                            drNew("CreatedDate") = objT.CreatedDate
                            drNew("Title") = objT.Title
                            drNew("ScriptLang") = objT.ScriptLang
                            drNew("ScriptSrc") = objT.ScriptSrc
                            drNew("ScriptType") = objT.ScriptType
                            drNew("PortalID") = objT.PortalID
                            drNew("Release") = objT.Release
                            drNew("LastUpdated") = objT.LastUpdated
                            ' Two elements that share an ID, say both 0 because neither has been
                            ' saved, break the primary key on the second Add. The Catch block
                            ' handles the exception, and no partial DataSet is returned.
                            dsScripts.Tables("Scripts").Rows.Add(drNew)

                        Next

                    End If

                    Return dsScripts

                End If


            Catch ex As Exception
                ' ThrowErrors decides whether the exception goes to RaiseError or is published
                ' through the Exception Management block. Execution then reaches Return Nothing
                ' rather than returning the DataSet.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return Nothing
        End Function

        ' *********************************************************************************************************
        ' FromDataSet(dsScripts, objScripts, TableIndex)
        '
        ' re-hydrate the object from a dataset - if no objscripts object is passed, then the method uses the
        ' current, otherwise, it creates an array of Scripts objects and passes it back via ByRef
        ' *********************************************************************************************************
        Public Function FromDataSet(ByRef dsScripts As DataSet, Optional ByRef objScripts() As Scripts = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            ' A missing DataSet is reported as False without touching this object or the caller's
            ' array.
            If dsScripts Is Nothing Then
                Return False
            End If

            Dim drvScripts As DataRowView

            Dim bSuccess As Boolean = True
            Try
                ' TableIndex picks a table by position, 0 by default, and an index past the last
                ' table throws, ending in the Catch block with False. A DataView shows only
                ' current rows by default, so deleted rows are left out of Count and out of the
                ' loop.
                Dim dvScripts As New DataView(dsScripts.Tables(TableIndex))
                If dvScripts.Count > 0 Then
                    Dim index As Integer = 0

                    ' Without an array, only the first visible row is loaded into this instance,
                    ' and any further rows are ignored.
                    If objScripts Is Nothing Then
                        drvScripts = dvScripts(0)
                        ' Fields are assigned directly, so no PropertyChange events fire, the
                        ' dirty flag is not set and Validate is not rerun. A DBNull in any column
                        ' makes its CType throw, leaving the fields before it already overwritten.
                        _IDScripts = CType(drvScripts("IDScripts"), Integer)
                        _CreatedByUsersID = CType(drvScripts("CreatedByUsersID"), Integer)
                        _CreatedDate = CType(drvScripts("CreatedDate"), Date)
                        _Title = CType(drvScripts("Title"), String)
                        _ScriptLang = CType(drvScripts("ScriptLang"), String)
                        _ScriptSrc = CType(drvScripts("ScriptSrc"), String)
                        _ScriptType = CType(drvScripts("ScriptType"), String)
                        _PortalID = CType(drvScripts("PortalID"), Integer)
                        _Release = CType(drvScripts("Release"), Integer)
                        _LastUpdated = CType(drvScripts("LastUpdated"), Date)
                    Else
                        ' The array is resized to exactly one slot per row, replacing whatever the
                        ' caller passed in. For example, 3 rows give indices 0 to 2.
                        ReDim objScripts(dvScripts.Count - 1)
                        For Each drvScripts In dvScripts
                            ' Each element is created with the parameterless constructor and
                            ' loaded through Fill, so no Cache is assigned to the elements.
                            objScripts(index) = New Scripts
                            objScripts(index).Fill(CType(drvScripts("IDScripts"), Integer), CType(drvScripts("CreatedByUsersID"), Integer), CType(drvScripts("CreatedDate"), Date), CType(drvScripts("Title"), String), CType(drvScripts("ScriptLang"), String), CType(drvScripts("ScriptSrc"), String), CType(drvScripts("ScriptType"), String), CType(drvScripts("PortalID"), Integer), CType(drvScripts("Release"), Integer), CType(drvScripts("LastUpdated"), Date))
                            ' The index advances once per row, keeping array slots in the same
                            ' order as the view.
                            index = index + 1
                        Next
                    End If

                Else
                    ' An empty table clears the caller's array and returns False. In single-object
                    ' mode this instance keeps its previous values.
                    objScripts = Nothing
                    bSuccess = False
                End If

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' If a row fails to convert partway through the array, the slots filled before it
                ' stay in objScripts while the result is False.
                bSuccess = False
            End Try

            Return bSuccess

        End Function

        ''' <summary>
        ''' Replaces the caller's variable with a new DataSet holding one empty Scripts table. The
        ''' column names defined here are the keys that ToDataSet, FromDataSet and the bag methods
        ''' read and write.
        ''' </summary>
        Public Function CreateDataset(ByRef dsScripts As DataSet) As Boolean
            Dim result As Boolean = True
            Try
                dsScripts = New DataSet()
                Dim dtScripts As DataTable = dsScripts.Tables.Add("Scripts")

                Dim dcIDScripts As DataColumn
                ' This column is kept in a variable so it can become the table's primary key
                ' below.
                dcIDScripts = dtScripts.Columns.Add("IDScripts", GetType(System.Int32))

                dtScripts.Columns.Add("CreatedByUsersID", GetType(System.Int32))
                dtScripts.Columns.Add("CreatedDate", GetType(System.DateTime))
                dtScripts.Columns.Add("Title", GetType(System.String))
                dtScripts.Columns.Add("ScriptLang", GetType(System.String))
                dtScripts.Columns.Add("ScriptSrc", GetType(System.String))
                dtScripts.Columns.Add("ScriptType", GetType(System.String))
                dtScripts.Columns.Add("PortalID", GetType(System.Int32))
                dtScripts.Columns.Add("Release", GetType(System.Int32))
                dtScripts.Columns.Add("LastUpdated", GetType(System.DateTime))

                ' With IDScripts as the primary key, duplicate IDs within one table are rejected
                ' when rows are added.
                dtScripts.PrimaryKey = New DataColumn() {dcIDScripts}

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' A failure after the first line can leave the caller holding a partly built
                ' DataSet. Callers must use the False result, not the variable, to tell whether it
                ' is usable.
                result = False
            End Try

            Return result
        End Function

        ''' <summary>
        ''' The function name doubles as the result variable. CreatePropertyBag fills it through its
        ''' ByRef parameter with the ten specs, and the values are then copied in either from this
        ''' instance or from the passed object, which is only read.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objScripts As Scripts = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

            Try
                ' CreatePropertyBag returns Nothing after handling its own error, and in that case
                ' the bag is abandoned.
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If


                ' With no object passed, the values come straight from this instance's backing
                ' fields.
                If objScripts Is Nothing Then
                    ToPropertyBag.Properties.Item("IDScripts").InitializeValues(_IDScripts)
                    ToPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                    ToPropertyBag.Properties.Item("CreatedDate").InitializeValues(_CreatedDate)
                    ToPropertyBag.Properties.Item("Title").InitializeValues(_Title)
                    ToPropertyBag.Properties.Item("ScriptLang").InitializeValues(_ScriptLang)
                    ToPropertyBag.Properties.Item("ScriptSrc").InitializeValues(_ScriptSrc)
                    ToPropertyBag.Properties.Item("ScriptType").InitializeValues(_ScriptType)
                    ToPropertyBag.Properties.Item("PortalID").InitializeValues(_PortalID)
                    ToPropertyBag.Properties.Item("Release").InitializeValues(_Release)
                    ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(_LastUpdated)
                Else
                    ' Values come through the other object's public getters. Its current state is
                    ' read, and this instance stays unchanged.
                    ToPropertyBag.Properties.Item("IDScripts").InitializeValues(objScripts.IDScripts)
                    ToPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(objScripts.CreatedByUsersID)
                    ToPropertyBag.Properties.Item("CreatedDate").InitializeValues(objScripts.CreatedDate)
                    ToPropertyBag.Properties.Item("Title").InitializeValues(objScripts.Title)
                    ToPropertyBag.Properties.Item("ScriptLang").InitializeValues(objScripts.ScriptLang)
                    ToPropertyBag.Properties.Item("ScriptSrc").InitializeValues(objScripts.ScriptSrc)
                    ToPropertyBag.Properties.Item("ScriptType").InitializeValues(objScripts.ScriptType)
                    ToPropertyBag.Properties.Item("PortalID").InitializeValues(objScripts.PortalID)
                    ToPropertyBag.Properties.Item("Release").InitializeValues(objScripts.Release)
                    ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(objScripts.LastUpdated)
                End If

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Any failure while setting values returns Nothing rather than a half-initialised
                ' bag.
                ToPropertyBag = Nothing
            End Try

        End Function

        ''' <summary>
        ''' Builds an editable bag from one DataSet row, chosen by TableIndex and RowIndex, both 0
        ''' by default.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsScripts As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

            ' With no DataSet the caller still gets a bag holding all ten specs, with IDScripts as
            ' the default property and no values set. DefaultProperty and DisplayProperty are
            ' ignored in that case.
            If dsScripts Is Nothing Then
                Return CreatePropertyBag(ToPropertyBag, Nothing, Nothing)
            End If

            Dim drvScripts As DataRowView
            Dim bSuccess As Boolean = True

            Try
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If

                Dim dvScripts As New DataView(dsScripts.Tables(TableIndex))
                ' A RowIndex past the end returns the bag with its specs but no values; with 2
                ' rows, RowIndex 2 fails this test because Count is not greater than 2. A negative
                ' index passes the test, throws on the next line, and the method returns Nothing.
                If dvScripts.Count > RowIndex Then

                    drvScripts = dvScripts(RowIndex)
                    ' Row values are handed over as stored, so a DBNull column reaches
                    ' InitializeValues unchanged rather than being turned into a default.
                    ToPropertyBag.Properties.Item("IDScripts").InitializeValues(drvScripts("IDScripts"))
                    ToPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(drvScripts("CreatedByUsersID"))
                    ToPropertyBag.Properties.Item("CreatedDate").InitializeValues(drvScripts("CreatedDate"))
                    ToPropertyBag.Properties.Item("Title").InitializeValues(drvScripts("Title"))
                    ToPropertyBag.Properties.Item("ScriptLang").InitializeValues(drvScripts("ScriptLang"))
                    ToPropertyBag.Properties.Item("ScriptSrc").InitializeValues(drvScripts("ScriptSrc"))
                    ToPropertyBag.Properties.Item("ScriptType").InitializeValues(drvScripts("ScriptType"))
                    ToPropertyBag.Properties.Item("PortalID").InitializeValues(drvScripts("PortalID"))
                    ToPropertyBag.Properties.Item("Release").InitializeValues(drvScripts("Release"))
                    ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(drvScripts("LastUpdated"))
                End If

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Clearing the function's result ensures an error never returns a bag with only
                ' some values set.
                ToPropertyBag = Nothing
            End Try

        End Function

        ''' <summary>
        ''' Uses the same row selection as the DataSet overload of ToPropertyBag, but the bag comes
        ''' from CreatePreviewBag with IsReadOnly True, so the whole bag is read-only.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsScripts As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

            ' With no DataSet, the returned bag is built by CreatePropertyBag with IDScripts as
            ' default property, and it holds no values.
            If dsScripts Is Nothing Then
                Return CreatePropertyBag(ToPreviewBag, Nothing, Nothing)
            End If

            Dim drvScripts As DataRowView
            Dim bSuccess As Boolean = True

            Try
                If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If

                Dim dvScripts As New DataView(dsScripts.Tables(TableIndex))
                ' Same bounds rule as in ToPropertyBag: an index at or past Count yields a bag
                ' with no values, and a negative index ends in the Catch block.
                If dvScripts.Count > RowIndex Then
                    drvScripts = dvScripts(RowIndex)
                    ToPreviewBag.Properties.Item("IDScripts").InitializeValues(drvScripts("IDScripts"))
                    ToPreviewBag.Properties.Item("CreatedByUsersID").InitializeValues(drvScripts("CreatedByUsersID"))
                    ToPreviewBag.Properties.Item("CreatedDate").InitializeValues(drvScripts("CreatedDate"))
                    ToPreviewBag.Properties.Item("Title").InitializeValues(drvScripts("Title"))
                    ToPreviewBag.Properties.Item("ScriptLang").InitializeValues(drvScripts("ScriptLang"))
                    ToPreviewBag.Properties.Item("ScriptSrc").InitializeValues(drvScripts("ScriptSrc"))
                    ToPreviewBag.Properties.Item("ScriptType").InitializeValues(drvScripts("ScriptType"))
                    ToPreviewBag.Properties.Item("PortalID").InitializeValues(drvScripts("PortalID"))
                    ToPreviewBag.Properties.Item("Release").InitializeValues(drvScripts("Release"))
                    ToPreviewBag.Properties.Item("LastUpdated").InitializeValues(drvScripts("LastUpdated"))
                End If

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ToPreviewBag = Nothing
            End Try

        End Function

        ' *********************************************************************************************************
        ' ToPreviewBags(dsScripts, aHash, TableIndex, DefaultProperty, DisplayProperty)
        '
        '     Create a preview property bag for each row in the collection
        '
        ' *********************************************************************************************************
        Public Function ToPreviewBags(ByRef dsScripts As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            ' The result pairs each preview bag, used as the key, with its display label, one
            ' entry per visible row. A missing DataSet gives an empty table rather than Nothing.
            Dim aTable As New Hashtable

            If dsScripts Is Nothing Then Return aTable

            Try
                Dim dvScripts As New DataView(dsScripts.Tables(TableIndex))
                Dim drvScripts As DataRowView
                Dim pb As beldaVan.Core.Support.PropertyBag

                ' A fresh bag is created for every row, so each Hashtable key is a separate
                ' object.
                For Each drvScripts In dvScripts
                    ' If a bag cannot be created, the whole call returns Nothing and the rows
                    ' already added are discarded.
                    If CreatePreviewBag(pb, True, DefaultProperty, DisplayProperty) Is Nothing Then
                        Return Nothing
                    End If
                    pb.Properties.Item("IDScripts").InitializeValues(drvScripts("IDScripts"))
                    pb.Properties.Item("CreatedByUsersID").InitializeValues(drvScripts("CreatedByUsersID"))
                    pb.Properties.Item("CreatedDate").InitializeValues(drvScripts("CreatedDate"))
                    pb.Properties.Item("Title").InitializeValues(drvScripts("Title"))
                    pb.Properties.Item("ScriptLang").InitializeValues(drvScripts("ScriptLang"))
                    pb.Properties.Item("ScriptSrc").InitializeValues(drvScripts("ScriptSrc"))
                    pb.Properties.Item("ScriptType").InitializeValues(drvScripts("ScriptType"))
                    pb.Properties.Item("PortalID").InitializeValues(drvScripts("PortalID"))
                    pb.Properties.Item("Release").InitializeValues(drvScripts("Release"))
                    pb.Properties.Item("LastUpdated").InitializeValues(drvScripts("LastUpdated"))

                    ' if we are provided with an overriding dictionary of labels, use those - otherwise, use what we have in the table
                    If Not (aHash Is Nothing) AndAlso aHash.ContainsKey(CStr(drvScripts("IDScripts"))) Then
                        ' The label lookup uses the ID converted to text, so ID 42 is looked up as
                        ' "42" and aHash must be keyed by that string form. The stored label is
                        ' the entry's value member.
                        aTable.Add(pb, aHash.Items(CStr(drvScripts("IDScripts"))).value)
                    Else
                        ' The fallback label is the row's Title exactly as stored, which can be
                        ' DBNull.
                        aTable.Add(pb, drvScripts("Title"))
                    End If

                Next
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' On error the caller gets a new empty Hashtable, not the partly filled one.
                Return New Hashtable
            End Try

            Return aTable

        End Function

        ''' <summary>
        ''' Copies the ten bag values either into this instance or into objScripts. With
        ''' CreateIfNothing True and no object passed, a new Scripts is created, filled and handed
        ''' back through the ByRef parameter, and this instance is left untouched.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbScripts As beldaVan.Core.Support.PropertyBag, Optional ByRef objScripts As Scripts = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            If pbScripts Is Nothing Then Return False
            Dim bSuccess As Boolean = True

            Try
                ' VB's And evaluates both operands, which is harmless here because neither has
                ' side effects.
                If CreateIfNothing And objScripts Is Nothing Then
                    objScripts = New Scripts
                End If

                If objScripts Is Nothing Then
                    ' Writes go straight to the fields, with no PropertyChange, dirty flag or
                    ' Validate. CreatedByUsersID and PortalID are read through RawValue.ToInt32,
                    ' while the other values are cast from Value with CType.
                    _IDScripts = CType(pbScripts.Properties.Item("IDScripts").Value, Integer)
                    _CreatedByUsersID = pbScripts.Properties.Item("CreatedByUsersID").RawValue.ToInt32
                    _CreatedDate = CType(pbScripts.Properties.Item("CreatedDate").Value, Date)
                    _Title = CType(pbScripts.Properties.Item("Title").Value, String)
                    _ScriptLang = CType(pbScripts.Properties.Item("ScriptLang").Value, String)
                    _ScriptSrc = CType(pbScripts.Properties.Item("ScriptSrc").Value, String)
                    _ScriptType = CType(pbScripts.Properties.Item("ScriptType").Value, String)
                    _PortalID = pbScripts.Properties.Item("PortalID").RawValue.ToInt32
                    _Release = CType(pbScripts.Properties.Item("Release").Value, Integer)
                    _LastUpdated = CType(pbScripts.Properties.Item("LastUpdated").Value, Date)
                Else
                    ' Writes go through the public setters, so each differing value raises
                    ' PropertyChange, can be vetoed and marks objScripts dirty. Values equal to
                    ' the current ones are skipped.
                    objScripts.IDScripts = CType(pbScripts.Properties.Item("IDScripts").Value, Integer)
                    objScripts.CreatedByUsersID = pbScripts.Properties.Item("CreatedByUsersID").RawValue.ToInt32
                    objScripts.CreatedDate = CType(pbScripts.Properties.Item("CreatedDate").Value, Date)
                    objScripts.Title = CType(pbScripts.Properties.Item("Title").Value, String)
                    objScripts.ScriptLang = CType(pbScripts.Properties.Item("ScriptLang").Value, String)
                    objScripts.ScriptSrc = CType(pbScripts.Properties.Item("ScriptSrc").Value, String)
                    objScripts.ScriptType = CType(pbScripts.Properties.Item("ScriptType").Value, String)
                    objScripts.PortalID = pbScripts.Properties.Item("PortalID").RawValue.ToInt32
                    objScripts.Release = CType(pbScripts.Properties.Item("Release").Value, Integer)
                    objScripts.LastUpdated = CType(pbScripts.Properties.Item("LastUpdated").Value, Date)
                End If


            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' A cast failure partway through leaves the fields written before it already
                ' changed, while the method returns False.
                bSuccess = False
            End Try

            Return bSuccess

        End Function

        ''' <summary>
        ''' Assigns a new bag to the ByRef parameter and returns the same bag. Titles, categories
        ''' and descriptions come from the definitions LoadProperties registered, so every name used
        ''' here must be registered there.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Try
                pbBag = New beldaVan.Core.Support.PropertyBag()
                Dim pspec As beldaVan.Core.Support.PropertySpec
                ' id field -> readonly
                pspec = New beldaVan.Core.Support.PropertySpec( _
                    "IDScripts", Properties("IDScripts").Title, GetType(Integer), _
                    Properties("IDScripts").Category, Properties("IDScripts").Description)
                ' Only the key spec is marked read-only, so the ID can be shown in the bag but not
                ' edited.
                pspec.IsReadOnly = True

                ' DisplayProperty is passed through as given, even when Nothing, while
                ' DefaultProperty falls back to IDScripts.
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDScripts"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(pspec)

                ' The creator column gets a PropertyUserSpec instead of the plain PropertySpec
                ' used for the other integer columns.
                pspec = New beldaVan.Core.Support.PropertyUserSpec( _
                    "CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), _
                    Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(pspec)

                pspec = New beldaVan.Core.Support.PropertySpec( _
                    "CreatedDate", Properties("CreatedDate").Title, GetType(Date), _
                    Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(pspec)

                ' All four string columns use PropertyTextSpec, each given an extra empty string
                ' and its own number beyond the plain spec's arguments.
                pspec = New beldaVan.Core.Support.PropertyTextSpec( _
                    "Title", Properties("Title").Title, GetType(String), _
                    Properties("Title").Category, Properties("Title").Description, _
                    "", 150)
                pbBag.Properties.Add(pspec)

                pspec = New beldaVan.Core.Support.PropertyTextSpec( _
                    "ScriptLang", Properties("ScriptLang").Title, GetType(String), _
                    Properties("ScriptLang").Category, Properties("ScriptLang").Description, _
                    "", 50)
                pbBag.Properties.Add(pspec)

                pspec = New beldaVan.Core.Support.PropertyTextSpec( _
                    "ScriptSrc", Properties("ScriptSrc").Title, GetType(String), _
                    Properties("ScriptSrc").Category, Properties("ScriptSrc").Description, _
                    "", 200)
                pbBag.Properties.Add(pspec)

                pspec = New beldaVan.Core.Support.PropertyTextSpec( _
                    "ScriptType", Properties("ScriptType").Title, GetType(String), _
                    Properties("ScriptType").Category, Properties("ScriptType").Description, _
                    "", 50)
                pbBag.Properties.Add(pspec)

                ' The remaining integer and date columns use the plain PropertySpec, typed to
                ' match their DataSet columns.
                pspec = New beldaVan.Core.Support.PropertySpec( _
                    "PortalID", Properties("PortalID").Title, GetType(Integer), _
                    Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(pspec)

                pspec = New beldaVan.Core.Support.PropertySpec( _
                    "Release", Properties("Release").Title, GetType(Integer), _
                    Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(pspec)

                pspec = New beldaVan.Core.Support.PropertySpec( _
                    "LastUpdated", Properties("LastUpdated").Title, GetType(Date), _
                    Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(pspec)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' On failure the ByRef variable is cleared as well, so a caller that checks either
                ' the return value or its own variable sees Nothing.
                pbBag = Nothing
            End Try

            Return pbBag
        End Function

        ''' <summary>
        ''' Builds the same ten names as CreatePropertyBag, but uses PropertyRoleSpec with True for
        ''' the four string columns and applies IsReadOnly to the whole bag at the end. ToPreviewBag
        ''' and ToPreviewBags both call it with True.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Try
                pbBag = New beldaVan.Core.Support.PropertyBag()
                Dim pspec As beldaVan.Core.Support.PropertySpec
                ' id field -> readonly
                pspec = New beldaVan.Core.Support.PropertySpec( _
                    "IDScripts", Properties("IDScripts").Title, GetType(Integer), _
                    Properties("IDScripts").Category, Properties("IDScripts").Description)
                ' The key spec is read-only on its own, whatever IsReadOnly is later set to for
                ' the bag.
                pspec.IsReadOnly = True

                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDScripts"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(pspec)

                pspec = New beldaVan.Core.Support.PropertyUserSpec( _
                    "CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), _
                    Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(pspec)

                pspec = New beldaVan.Core.Support.PropertySpec( _
                    "CreatedDate", Properties("CreatedDate").Title, GetType(Date), _
                    Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(pspec)

                ' The string columns switch from PropertyTextSpec to PropertyRoleSpec here; the
                ' other columns keep the same spec classes as the editable bag.
                pspec = New beldaVan.Core.Support.PropertyRoleSpec( _
                    "Title", Properties("Title").Title, GetType(String), _
                    Properties("Title").Category, Properties("Title").Description, _
                    True)
                pbBag.Properties.Add(pspec)

                pspec = New beldaVan.Core.Support.PropertyRoleSpec( _
                    "ScriptLang", Properties("ScriptLang").Title, GetType(String), _
                    Properties("ScriptLang").Category, Properties("ScriptLang").Description, _
                    True)
                pbBag.Properties.Add(pspec)

                pspec = New beldaVan.Core.Support.PropertyRoleSpec( _
                    "ScriptSrc", Properties("ScriptSrc").Title, GetType(String), _
                    Properties("ScriptSrc").Category, Properties("ScriptSrc").Description, _
                    True)
                pbBag.Properties.Add(pspec)

                pspec = New beldaVan.Core.Support.PropertyRoleSpec( _
                    "ScriptType", Properties("ScriptType").Title, GetType(String), _
                    Properties("ScriptType").Category, Properties("ScriptType").Description, _
                    True)
                pbBag.Properties.Add(pspec)

                pspec = New beldaVan.Core.Support.PropertySpec( _
                    "PortalID", Properties("PortalID").Title, GetType(Integer), _
                    Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(pspec)

                pspec = New beldaVan.Core.Support.PropertySpec( _
                    "Release", Properties("Release").Title, GetType(Integer), _
                    Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(pspec)

                pspec = New beldaVan.Core.Support.PropertySpec( _
                    "LastUpdated", Properties("LastUpdated").Title, GetType(Date), _
                    Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(pspec)

                ' Set last, once every spec has been added, so the flag applies to the finished
                ' bag.
                pbBag.IsReadOnly = IsReadOnly

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' As in CreatePropertyBag, the ByRef variable and the return value both become
                ' Nothing on error.
                pbBag = Nothing
            End Try

            Return pbBag
        End Function

        ''' <summary>
        ''' Registers one definition per column under the column name. Adding a column means adding
        ''' it here as well as in both bag builders, the DataSet methods and the fill methods.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Properties.Add("IDScripts", New beldaVan.Core.Support.PropertyDefinition("IDScripts"))
            Properties.Add("CreatedByUsersID", New beldaVan.Core.Support.PropertyDefinition("CreatedByUsersID"))
            Properties.Add("CreatedDate", New beldaVan.Core.Support.PropertyDefinition("CreatedDate"))
            Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title"))
            Properties.Add("ScriptLang", New beldaVan.Core.Support.PropertyDefinition("ScriptLang"))
            Properties.Add("ScriptSrc", New beldaVan.Core.Support.PropertyDefinition("ScriptSrc"))
            Properties.Add("ScriptType", New beldaVan.Core.Support.PropertyDefinition("ScriptType"))
            Properties.Add("PortalID", New beldaVan.Core.Support.PropertyDefinition("PortalID"))
            Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))
            Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))

        End Sub

#End Region

#Region " IConvertible members "

        ''' <summary>
        ''' Reporting Object makes Convert treat the record as a custom type and call the methods
        ''' below. Most of them convert the ID, and all of them ignore the provider.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        ''' <summary>
        ''' A positive ID such as 12 gives True, while 0 and any negative ID give False.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            ' if there is a valid ID, then return true
            ' otherwise, return false
            If (_IDScripts > 0) Then Return True
            Return False
        End Function

        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            ' An ID outside 0 to 255, such as 300, makes Convert.ToByte throw OverflowException.
            Return Convert.ToByte(_IDScripts)
        End Function

        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            ' Turns the ID into the character with that code, so ID 65 gives 'A'. A negative ID or
            ' one above 65535 throws OverflowException.
            Return Convert.ToChar(_IDScripts)
        End Function

        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
            ' The only conversion not based on the ID: it returns the LastUpdated value.
            Return _LastUpdated
        End Function

        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            ' Widening conversion, so every Integer ID converts without loss.
            Return Convert.ToDecimal(_IDScripts)
        End Function

        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return Convert.ToDouble(_IDScripts)
        End Function

        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            ' An ID above 32767 or below -32768 does not fit Int16 and throws OverflowException.
            Return Convert.ToInt16(_IDScripts)
        End Function

        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            ' Returns the ID directly, with no conversion needed.
            Return _IDScripts
        End Function

        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(_IDScripts)
        End Function

        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            ' SByte holds only -128 to 127, so larger IDs throw OverflowException.
            Return Convert.ToSByte(_IDScripts)
        End Function

        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            Return Convert.ToSingle(_IDScripts)
        End Function

        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            ' Gives the same text as the parameterless ToString, for example "42" for ID 42.
            Return Convert.ToString(_IDScripts)
        End Function

        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            ' Converts the ID with Convert.ChangeType, so requesting String yields "42" for ID 42.
            ' A target type the Integer cannot convert to throws InvalidCastException.
            Return Convert.ChangeType(_IDScripts, conversionType)
        End Function

        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            ' A negative ID, or one above 65535, throws OverflowException.
            Return Convert.ToUInt16(_IDScripts)
        End Function

        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            ' A negative ID throws OverflowException, while every positive ID fits.
            Return Convert.ToUInt32(_IDScripts)
        End Function

        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            ' Only a negative ID throws here, because ULong holds every positive Integer.
            Return Convert.ToUInt64(_IDScripts)
        End Function

#End Region

    End Class

End Namespace
