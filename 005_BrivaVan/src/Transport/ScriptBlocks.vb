' Represents one script-block record as a serializable object with seven fields and moves that
' record between four forms: the object itself, a DataSet table named ScriptBlocks, property bags
' for display or editing, and a hashtable of read-only preview bags. CreateDataset,
' CreatePropertyBag and CreatePreviewBag build the empty schema, the To methods fill it from this
' instance, a passed object or array, or a DataSet row, and the From methods copy values back.
' Property setters send every change through the base PropertyChange call, which can roll it back,
' and then mark the object dirty; Fill, the constructors, FromDataSet and the no-object path of
' FromPropertyBag write fields directly and leave the dirty flag alone. Column names, bag keys and
' LoadProperties keys are the same seven strings and must stay in step. IConvertible maps every
' conversion to the record ID except ToDateTime, which returns LastUpdated.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport

    ''' <summary>
    ''' XmlRoot names the serialized element ScriptBlocks, and each of the seven field properties is
    ''' written as an attribute of that element; ID is excluded by XmlIgnore, so the key appears
    ''' once, as IDScriptBlocks.
    ''' </summary>
    <Serializable(), XmlRootAttribute("ScriptBlocks")> _
    Public Class ScriptBlocks
        Inherits beldaVan.Transport.Base
        Implements IConvertible

#Region "Member Variables"

        ''' <summary>
        ''' Record key; Equals, both ToString methods, ToBoolean and the numeric IConvertible
        ''' methods all read this value.
        ''' </summary>
        Private _IDScriptBlocks As Integer = 0
        Private _ScriptsID As Integer = 0
        Private _Title As String = ""
        Private _ScriptType As Integer = 0
        Private _ScriptBody As String = ""
        Private _Release As Integer = 0
        ''' <summary>
        ''' Defaults to the local time at construction, so a new object that is never filled carries
        ''' its creation moment rather than an empty date.
        ''' </summary>
        Private _LastUpdated As Date = Now

#End Region

#Region "Validator"

        ''' <summary>
        ''' Accepts any combination of field values: every setter, constructor and Fill calls this,
        ''' and it always leaves _Valid True, so no input is rejected here.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Builds an empty record with the defaults from the field declarations; MyBase.New
        ''' receives the same table name that CreateDataset uses.
        ''' </summary>
        Public Sub New()
            MyBase.New("ScriptBlocks")
            Validate()
        End Sub

        ''' <summary>
        ''' Same as the parameterless constructor but also hands the given cache manager to the base
        ''' Cache property; the ByRef parameter is only read.
        ''' </summary>
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("ScriptBlocks")
            MyBase.Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Loads all seven fields directly, bypassing the property setters, so no change
        ''' notification is raised and the dirty flag is not set.
        ''' </summary>
        Public Sub New(ByVal IDScriptBlocks As Integer, _
            ByVal ScriptsID As Integer, _
            ByVal Title As String, _
            ByVal ScriptType As Integer, _
            ByVal ScriptBody As String, _
            ByVal Release As Integer, _
            ByVal LastUpdated As DateTime)
            MyBase.New("ScriptBlocks")
            _IDScriptBlocks = IDScriptBlocks
            _ScriptsID = ScriptsID
            _Title = Title
            _ScriptType = ScriptType
            _ScriptBody = ScriptBody
            _Release = Release
            _LastUpdated = LastUpdated
            Validate()
        End Sub

        ''' <summary>
        ''' Reloads an existing instance the same way as the seven-argument constructor; FromDataSet
        ''' uses it to populate each new array element, so loaded records are not marked as changed.
        ''' </summary>
        Public Sub Fill(ByVal IDScriptBlocks As Integer, _
            ByVal ScriptsID As Integer, _
            ByVal Title As String, _
            ByVal ScriptType As Integer, _
            ByVal ScriptBody As String, _
            ByVal Release As Integer, _
            ByVal LastUpdated As DateTime)
            _IDScriptBlocks = IDScriptBlocks
            _ScriptsID = ScriptsID
            _Title = Title
            _ScriptType = ScriptType
            _ScriptBody = ScriptBody
            _Release = Release
            _LastUpdated = LastUpdated
            Validate()
        End Sub

#End Region

#Region "ToString"

        ''' <summary>
        ''' Returns the key as text, for example "42" for ID 42. Because it shadows rather than
        ''' overrides, a call through an Object or base-typed reference reaches the inherited
        ''' ToString instead.
        ''' </summary>
        Public Shadows Function ToString() As String
            Return _IDScriptBlocks.ToString()
        End Function

#End Region

#Region "Equals"

        ''' <summary>
        ''' Two records are equal only when they have exactly the same runtime type and the same ID;
        ''' title, body and the other fields are ignored, so two fresh records that both still hold
        ''' the default ID 0 compare equal.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then Return False
            Return CType(obj, ScriptBlocks).IDScriptBlocks = IDScriptBlocks
        End Function

#End Region

#Region "Properties"

        ''' <summary>
        ''' Base-class view of the key, hidden from property grids and XML; this and IDScriptBlocks
        ''' read and write the same field.
        ''' </summary>
        <BrowsableAttribute(False), _
        XmlIgnore()> _
        Public Overrides Property ID() As Integer
            Get
                Return _IDScriptBlocks
            End Get
            Set(ByVal Value As Integer)
                ' Assigning the current value returns early, so no change is reported and the
                ' dirty flag stays as it was.
                If Value = _IDScriptBlocks Then Return
                Dim Rollback As Boolean = False
                ' Reports the change under the name IDScriptBlocks with the new and old values; if
                ' Rollback comes back True the setter exits on the next line, leaving both the
                ' field and _IsDirty untouched.
                PropertyChange(Me, "IDScriptBlocks", Value, _IDScriptBlocks, Rollback)
                If Not Rollback Then _IsDirty = True Else Return
                _IDScriptBlocks = Value
                Validate()
            End Set
        End Property

        ''' <summary>
        ''' Serialized form of the key; the setter forwards to ID, so the equality check, change
        ''' notification and dirty marking live in one place.
        ''' </summary>
        <XmlAttribute("IDScriptBlocks"), Description("The unique id assigned to the record")> Public Property IDScriptBlocks() As Integer
            Get
                Return _IDScriptBlocks
            End Get
            Set(ByVal Value As Integer)
                ID = Value
            End Set
        End Property

        <XmlAttribute("ScriptsID"), Description("")> Public Property ScriptsID() As Integer
            Get
                Return _ScriptsID
            End Get
            Set(ByVal Value As Integer)
                ' Same sequence as every setter below: skip an unchanged value, ask
                ' PropertyChange, stop on rollback, otherwise mark dirty, store and revalidate.
                If Value = _ScriptsID Then Return
                Dim Rollback As Boolean = False
                PropertyChange(Me, "ScriptsID", Value, _ScriptsID, Rollback)
                If Not Rollback Then _IsDirty = True Else Return
                _ScriptsID = Value
                Validate()
            End Set
        End Property

        <XmlAttribute("Title"), Description("")> Public Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                ' In Visual Basic the = operator treats Nothing and an empty string as equal, so
                ' changing Title from "" to Nothing counts as no change and raises nothing.
                If Value = _Title Then Return
                Dim Rollback As Boolean = False
                PropertyChange(Me, "Title", Value, _Title, Rollback)
                If Not Rollback Then _IsDirty = True Else Return
                _Title = Value
                Validate()
            End Set
        End Property

        <XmlAttribute("ScriptType"), Description("")> Public Property ScriptType() As Integer
            Get
                Return _ScriptType
            End Get
            Set(ByVal Value As Integer)
                If Value = _ScriptType Then Return
                Dim Rollback As Boolean = False
                PropertyChange(Me, "ScriptType", Value, _ScriptType, Rollback)
                If Not Rollback Then _IsDirty = True Else Return
                _ScriptType = Value
                Validate()
            End Set
        End Property

        <XmlAttribute("ScriptBody"), Description("")> Public Property ScriptBody() As String
            Get
                Return _ScriptBody
            End Get
            Set(ByVal Value As String)
                If Value = _ScriptBody Then Return
                Dim Rollback As Boolean = False
                PropertyChange(Me, "ScriptBody", Value, _ScriptBody, Rollback)
                If Not Rollback Then _IsDirty = True Else Return
                _ScriptBody = Value
                Validate()
            End Set
        End Property

        <XmlAttribute("Release"), Description("")> Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                If Value = _Release Then Return
                Dim Rollback As Boolean = False
                PropertyChange(Me, "Release", Value, _Release, Rollback)
                If Not Rollback Then _IsDirty = True Else Return
                _Release = Value
                Validate()
            End Set
        End Property

        <XmlAttribute("LastUpdated"), Description("The last time the record was updated")> Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
                ' Dates compare by their full tick value, so even a one-millisecond difference
                ' counts as a change and marks the record dirty.
                If Value = _LastUpdated Then Return
                Dim Rollback As Boolean = False
                PropertyChange(Me, "LastUpdated", Value, _LastUpdated, Rollback)
                If Not Rollback Then _IsDirty = True Else Return
                _LastUpdated = Value
                Validate()
            End Set
        End Property

#End Region

#Region "ToDataSet"

        ''' <summary>
        ''' Returns a new DataSet holding one ScriptBlocks table. With no array the table gets a
        ''' single row from this instance's fields; with an array it gets one row per element in
        ''' array order, and this instance's own fields are not read. An empty array yields the
        ''' table with no rows.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objScriptBlocks() As ScriptBlocks = Nothing) As DataSet
            Dim objTransfer As ScriptBlocks
            Dim ds As DataSet
            ' CreateDataset assigns ds through its ByRef parameter; when it reports False the
            ' method skips to the final Return Nothing.
            If CreateDataset(ds) Then
                Dim dr As DataRow
                Try
                    If objScriptBlocks Is Nothing Then
                        dr = ds.Tables("ScriptBlocks").NewRow
                        dr("IDScriptBlocks") = _IDScriptBlocks
                        dr("ScriptsID") = _ScriptsID
                        dr("Title") = _Title
                        dr("ScriptType") = _ScriptType
                        dr("ScriptBody") = _ScriptBody
                        dr("Release") = _Release
                        dr("LastUpdated") = _LastUpdated
                        ds.Tables("ScriptBlocks").Rows.Add(dr)
                    Else
                        ' IDScriptBlocks is the table's primary key, so two elements with the same
                        ' ID, for example 7 and 7, make Rows.Add throw a ConstraintException; the
                        ' catch publishes it and the call returns Nothing rather than a partial
                        ' set. A Nothing element fails the same way when its ID is read.
                        For Each objTransfer In objScriptBlocks
                            dr = ds.Tables("ScriptBlocks").NewRow
                            ' Reads through the public properties here, whereas the single-row
                            ' branch reads the private fields; both give the same values.
                            dr("IDScriptBlocks") = objTransfer.ID
                            dr("ScriptsID") = objTransfer.ScriptsID
                            dr("Title") = objTransfer.Title
                            dr("ScriptType") = objTransfer.ScriptType
                            dr("ScriptBody") = objTransfer.ScriptBody
                            dr("Release") = objTransfer.Release
                            dr("LastUpdated") = objTransfer.LastUpdated
                            ds.Tables("ScriptBlocks").Rows.Add(dr)
                        Next
                    End If
                    Return ds
                Catch ex As Exception
                    ' Handle the exception.
                    ExceptionManager.Publish(ex)
                End Try

            End If
            ' Reached after a failed schema build or a caught exception.
            Return Nothing
        End Function

        ' A method that will fill the class with values
        ' from the dataset
        Public Function FromDataSet(ByRef dsScriptBlocks As DataSet, Optional ByRef objScriptBlocks() As ScriptBlocks = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            ' A missing DataSet returns False before anything is touched, and the caller's array
            ' is left as passed.
            If dsScriptBlocks Is Nothing Then Return False
            Dim blnRet As Boolean = True
            Try
                ' TableIndex selects the table by position; an index past the last table throws
                ' and is caught, giving False. With no sort applied, the view keeps the table's
                ' row order.
                Dim objView As New DataView(dsScriptBlocks.Tables(TableIndex))
                Dim rowView As DataRowView

                If objView.Count > 0 Then ' if the record found, populate the values
                    Dim idx As Integer = 0
                    ' Without an array only the first row is read, into this instance; any further
                    ' rows are ignored.
                    If objScriptBlocks Is Nothing Then
                        rowView = objView(0)
                        ' Each CType throws on a DBNull cell, for example a row with no Title,
                        ' which ends the load with False; fields assigned before the failing
                        ' column keep their new values.
                        _IDScriptBlocks = CType(rowView("IDScriptBlocks"), Integer)
                        _ScriptsID = CType(rowView("ScriptsID"), Integer)
                        _Title = CType(rowView("Title"), String)
                        _ScriptType = CType(rowView("ScriptType"), Integer)
                        _ScriptBody = CType(rowView("ScriptBody"), String)
                        _Release = CType(rowView("Release"), Integer)
                        _LastUpdated = CType(rowView("LastUpdated"), Date)
                    Else
                        ' The caller's array is replaced by a new one sized to the row count:
                        ' three rows give an upper bound of 2, so idx walks indices 0 to 2 in view
                        ' order.
                        ReDim objScriptBlocks(objView.Count - 1)
                        For Each rowView In objView
                            objScriptBlocks(idx) = New ScriptBlocks
                            ' Fill writes fields directly, so the loaded elements are not marked
                            ' dirty by the load.
                            objScriptBlocks(idx).Fill( _
                                CType(rowView("IDScriptBlocks"), Integer), _
                                CType(rowView("ScriptsID"), Integer), _
                                CType(rowView("Title"), String), _
                                CType(rowView("ScriptType"), Integer), _
                                CType(rowView("ScriptBody"), String), _
                                CType(rowView("Release"), Integer), _
                                CType(rowView("LastUpdated"), Date))
                            idx += 1
                        Next
                    End If
                Else
                    ' An empty table clears the caller's array reference and reports False, so a
                    ' previously held array does not survive the call.
                    objScriptBlocks = Nothing
                    blnRet = False
                End If

            Catch ex As Exception
                ' Handle the exception.
                ExceptionManager.Publish(ex)
                ' On a mid-loop failure the new array keeps the elements already filled and
                ' Nothing in the remaining slots.
                blnRet = False
            End Try
            Return blnRet
        End Function

#End Region

#Region "CreateDataset"

        ''' <summary>
        ''' Builds an empty DataSet with one ScriptBlocks table whose seven columns match the field
        ''' types, and hands it back through the ByRef parameter; the return value only reports
        ''' success.
        ''' </summary>
        Public Function CreateDataset(ByRef dsScriptBlocks As DataSet) As Boolean
            Dim blnRet As Boolean = True
            Try
                dsScriptBlocks = New DataSet
                Dim dt As DataTable = dsScriptBlocks.Tables.Add("ScriptBlocks")
                Dim dcID As DataColumn = dt.Columns.Add("IDScriptBlocks", Type.GetType("System.Int32"))
                dt.Columns.Add("ScriptsID", Type.GetType("System.Int32"))
                dt.Columns.Add("Title", Type.GetType("System.String"))
                dt.Columns.Add("ScriptType", Type.GetType("System.Int32"))
                dt.Columns.Add("ScriptBody", Type.GetType("System.String"))
                dt.Columns.Add("Release", Type.GetType("System.Int32"))
                dt.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
                ' Making IDScriptBlocks the primary key means a table built here rejects duplicate
                ' IDs, which is why ToDataSet fails on repeated keys.
                dt.PrimaryKey = New DataColumn() {dcID}
            Catch ex As Exception
                ' Handle the exception.
                ExceptionManager.Publish(ex)
                blnRet = False
            End Try
            Return blnRet
        End Function

#End Region

#Region "ToPropertyBag"

        ' An overloaded method that will fill a property bag
        ' according to the passed object
        Public Function ToPropertyBag(Optional ByRef objScriptBlocks As ScriptBlocks = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Dim pbReturn As beldaVan.Core.Support.PropertyBag
            Try
                ' CreatePropertyBag fills pbReturn by reference and returns the same bag, so a
                ' Nothing result means the schema could not be built and no values are set.
                If CreatePropertyBag(pbReturn, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                ' Without an object the bag shows this instance's private fields; with one, it
                ' shows that object's public properties and this instance is not read.
                If objScriptBlocks Is Nothing Then
                    pbReturn.Properties("IDScriptBlocks").InitializeValues(_IDScriptBlocks)
                    pbReturn.Properties("ScriptsID").InitializeValues(_ScriptsID)
                    pbReturn.Properties("Title").InitializeValues(_Title)
                    pbReturn.Properties("ScriptType").InitializeValues(_ScriptType)
                    pbReturn.Properties("ScriptBody").InitializeValues(_ScriptBody)
                    pbReturn.Properties("Release").InitializeValues(_Release)
                    pbReturn.Properties("LastUpdated").InitializeValues(_LastUpdated)
                Else
                    pbReturn.Properties("IDScriptBlocks").InitializeValues(objScriptBlocks.IDScriptBlocks)
                    pbReturn.Properties("ScriptsID").InitializeValues(objScriptBlocks.ScriptsID)
                    pbReturn.Properties("Title").InitializeValues(objScriptBlocks.Title)
                    pbReturn.Properties("ScriptType").InitializeValues(objScriptBlocks.ScriptType)
                    pbReturn.Properties("ScriptBody").InitializeValues(objScriptBlocks.ScriptBody)
                    pbReturn.Properties("Release").InitializeValues(objScriptBlocks.Release)
                    pbReturn.Properties("LastUpdated").InitializeValues(objScriptBlocks.LastUpdated)
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                pbReturn = Nothing
            End Try
            Return pbReturn
        End Function

        ' An overloaded method that will fill a property bag
        ' according to the passed dataset
        Public Function ToPropertyBag(ByRef dsScriptBlocks As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            ' A missing DataSet still yields a bag with all seven property specs, no initialized
            ' values and IDScriptBlocks as the default property.
            If dsScriptBlocks Is Nothing Then Return CreatePropertyBag(Nothing, Nothing, Nothing)
            Dim blnRet As Boolean = True
            Dim pbReturn As beldaVan.Core.Support.PropertyBag
            Dim rowView As DataRowView
            Try
                If CreatePropertyBag(pbReturn, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim objView As New DataView(dsScriptBlocks.Tables(TableIndex))
                ' An out-of-range RowIndex is not an error: with two rows and RowIndex 2 the test
                ' 2 > 2 fails and the bag comes back with specs but no values.
                If objView.Count > RowIndex Then
                    rowView = objView(RowIndex)
                    ' Values are passed as raw cell objects rather than converted, so a DBNull
                    ' cell reaches InitializeValues as DBNull.
                    pbReturn.Properties("IDScriptBlocks").InitializeValues(rowView("IDScriptBlocks"))
                    pbReturn.Properties("ScriptsID").InitializeValues(rowView("ScriptsID"))
                    pbReturn.Properties("Title").InitializeValues(rowView("Title"))
                    pbReturn.Properties("ScriptType").InitializeValues(rowView("ScriptType"))
                    pbReturn.Properties("ScriptBody").InitializeValues(rowView("ScriptBody"))
                    pbReturn.Properties("Release").InitializeValues(rowView("Release"))
                    pbReturn.Properties("LastUpdated").InitializeValues(rowView("LastUpdated"))
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                pbReturn = Nothing
            End Try
            Return pbReturn
        End Function

        ''' <summary>
        ''' Same row lookup as the DataSet overload of ToPropertyBag, but the bag comes from
        ''' CreatePreviewBag with IsReadOnly True; a missing DataSet still returns a bag from
        ''' CreatePropertyBag, which does not set the bag-level read-only flag.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsScriptBlocks As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            If dsScriptBlocks Is Nothing Then Return CreatePropertyBag(Nothing, Nothing, Nothing)
            Dim blnRet As Boolean = True
            Dim pbReturn As beldaVan.Core.Support.PropertyBag
            Dim rowView As DataRowView
            Try
                If CreatePreviewBag(pbReturn, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim objView As New DataView(dsScriptBlocks.Tables(TableIndex))
                If objView.Count > RowIndex Then
                    rowView = objView(RowIndex)
                    pbReturn.Properties("IDScriptBlocks").InitializeValues(rowView("IDScriptBlocks"))
                    pbReturn.Properties("ScriptsID").InitializeValues(rowView("ScriptsID"))
                    pbReturn.Properties("Title").InitializeValues(rowView("Title"))
                    pbReturn.Properties("ScriptType").InitializeValues(rowView("ScriptType"))
                    pbReturn.Properties("ScriptBody").InitializeValues(rowView("ScriptBody"))
                    pbReturn.Properties("Release").InitializeValues(rowView("Release"))
                    pbReturn.Properties("LastUpdated").InitializeValues(rowView("LastUpdated"))
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                pbReturn = Nothing
            End Try
            Return pbReturn
        End Function

        ''' <summary>
        ''' Builds one read-only preview bag per row of the table and returns them as hashtable
        ''' keys. The value stored with each bag is the aHash entry under the row's ID text when one
        ''' exists, otherwise the row's Title. A missing DataSet gives an empty hashtable.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsScriptBlocks As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            Dim hshRet As New Hashtable
            If dsScriptBlocks Is Nothing Then Return hshRet
            Dim pbReturn As beldaVan.Core.Support.PropertyBag
            Dim rowView As DataRowView
            Try
                Dim objView As New DataView(dsScriptBlocks.Tables(TableIndex))
                For Each rowView In objView
                    ' A fresh bag is built for every row, so each key is a separate object; if
                    ' building one fails the method returns Nothing rather than an empty
                    ' hashtable, so callers must handle both results.
                    If CreatePreviewBag(pbReturn, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    pbReturn.Properties("IDScriptBlocks").InitializeValues(rowView("IDScriptBlocks"))
                    pbReturn.Properties("ScriptsID").InitializeValues(rowView("ScriptsID"))
                    pbReturn.Properties("Title").InitializeValues(rowView("Title"))
                    pbReturn.Properties("ScriptType").InitializeValues(rowView("ScriptType"))
                    pbReturn.Properties("ScriptBody").InitializeValues(rowView("ScriptBody"))
                    pbReturn.Properties("Release").InitializeValues(rowView("Release"))
                    pbReturn.Properties("LastUpdated").InitializeValues(rowView("LastUpdated"))
                    ' The lookup key is the ID converted to text, so ID 42 is matched against the
                    ' aHash key "42"; without aHash every value is the title.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(rowView("IDScriptBlocks"), String)) Then
                        hshRet.Add(pbReturn, aHash.Items(CType(rowView("IDScriptBlocks"), String)).value)
                    Else
                        hshRet.Add(pbReturn, rowView("Title"))
                    End If
                Next
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                ' Any row failure discards the bags gathered so far and returns an empty
                ' hashtable.
                hshRet = New Hashtable
            End Try
            Return hshRet
        End Function

#End Region

#Region "FromPropertyBag"

        ' A method that will fill the class based on the
        ' values from the passed property bag
        Public Function FromPropertyBag(ByRef pbScriptBlocks As beldaVan.Core.Support.PropertyBag, Optional ByRef objScriptBlocks As ScriptBlocks = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            ' A missing bag returns False at once. Otherwise values go into this instance, into
            ' the passed object, or, when CreateIfNothing is True and no object was passed, into a
            ' new instance handed back through the ByRef parameter.
            If pbScriptBlocks Is Nothing Then Return False
            Dim blnRet As Boolean = True
            Try
                ' When CreateIfNothing is False and no object is passed, the next test sends the
                ' values into this instance instead.
                If CreateIfNothing And objScriptBlocks Is Nothing Then
                    objScriptBlocks = New ScriptBlocks
                End If
                If objScriptBlocks Is Nothing Then
                    ' Direct field writes: this path raises no change notification and leaves the
                    ' dirty flag alone.
                    _IDScriptBlocks = CType(pbScriptBlocks.Properties("IDScriptBlocks").Value, Integer)
                    _ScriptsID = pbScriptBlocks.Properties("ScriptsID").RawValue.ToInt32
                    _Title = CType(pbScriptBlocks.Properties("Title").Value, String)
                    _ScriptType = CType(pbScriptBlocks.Properties("ScriptType").Value, Integer)
                    _ScriptBody = CType(pbScriptBlocks.Properties("ScriptBody").Value, String)
                    _Release = CType(pbScriptBlocks.Properties("Release").Value, Integer)
                    _LastUpdated = CType(pbScriptBlocks.Properties("LastUpdated").Value, Date)
                Else
                    ' Writes through the public setters, so each changed value goes through
                    ' PropertyChange, can be rolled back and marks the object dirty, while an
                    ' unchanged value is skipped by the setter.
                    objScriptBlocks.IDScriptBlocks = CType(pbScriptBlocks.Properties("IDScriptBlocks").Value, Integer)
                    objScriptBlocks.ScriptsID = pbScriptBlocks.Properties("ScriptsID").RawValue.ToInt32
                    objScriptBlocks.Title = CType(pbScriptBlocks.Properties("Title").Value, String)
                    objScriptBlocks.ScriptType = CType(pbScriptBlocks.Properties("ScriptType").Value, Integer)
                    objScriptBlocks.ScriptBody = CType(pbScriptBlocks.Properties("ScriptBody").Value, String)
                    objScriptBlocks.Release = CType(pbScriptBlocks.Properties("Release").Value, Integer)
                    objScriptBlocks.LastUpdated = CType(pbScriptBlocks.Properties("LastUpdated").Value, Date)
                End If
            Catch ex As Exception
                ' A cast failure stops the copy part-way; fields already assigned keep their new
                ' values and False is returned.
                ExceptionManager.Publish(ex)
                blnRet = False
            End Try
            Return blnRet
        End Function

#End Region

#Region "CreatePropertyBag"

        ''' <summary>
        ''' Builds an empty bag with one spec per field, in the same order as the DataSet columns,
        ''' taking each display title, category and description from the definitions LoadProperties
        ''' registers. The ID spec is read-only. The bag is returned both through pbBag and as the
        ''' result; on failure both are Nothing.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Try
                pbBag = New beldaVan.Core.Support.PropertyBag()
                Dim psSpec As New beldaVan.Core.Support.PropertySpec("IDScriptBlocks", Properties("IDScriptBlocks").Title, GetType(Integer), Properties("IDScriptBlocks").Category, Properties("IDScriptBlocks").Description)
                psSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                ' Without a caller choice the key field becomes the default property.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDScriptBlocks"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(psSpec)
                psSpec = New beldaVan.Core.Support.PropertySpec("ScriptsID", Properties("ScriptsID").Title, GetType(Integer), Properties("ScriptsID").Category, Properties("ScriptsID").Description)
                pbBag.Properties.Add(psSpec)
                ' Title and ScriptBody use the text spec type with an extra True argument, while
                ' the numeric and date fields use the plain spec.
                psSpec = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
                pbBag.Properties.Add(psSpec)
                psSpec = New beldaVan.Core.Support.PropertySpec("ScriptType", Properties("ScriptType").Title, GetType(Integer), Properties("ScriptType").Category, Properties("ScriptType").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New beldaVan.Core.Support.PropertyTextSpec("ScriptBody", Properties("ScriptBody").Title, GetType(String), Properties("ScriptBody").Category, Properties("ScriptBody").Description, True)
                pbBag.Properties.Add(psSpec)
                psSpec = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(psSpec)
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                pbBag = Nothing
                Return Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Same schema and default-property rule as CreatePropertyBag; the difference is the
        ''' bag-level IsReadOnly flag set at the end, True unless the caller passes False.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Try
                pbBag = New beldaVan.Core.Support.PropertyBag()
                Dim psSpec As New beldaVan.Core.Support.PropertySpec("IDScriptBlocks", Properties("IDScriptBlocks").Title, GetType(Integer), Properties("IDScriptBlocks").Category, Properties("IDScriptBlocks").Description)
                psSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDScriptBlocks"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(psSpec)
                psSpec = New beldaVan.Core.Support.PropertySpec("ScriptsID", Properties("ScriptsID").Title, GetType(Integer), Properties("ScriptsID").Category, Properties("ScriptsID").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
                pbBag.Properties.Add(psSpec)
                psSpec = New beldaVan.Core.Support.PropertySpec("ScriptType", Properties("ScriptType").Title, GetType(Integer), Properties("ScriptType").Category, Properties("ScriptType").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New beldaVan.Core.Support.PropertyTextSpec("ScriptBody", Properties("ScriptBody").Title, GetType(String), Properties("ScriptBody").Category, Properties("ScriptBody").Description, True)
                pbBag.Properties.Add(psSpec)
                psSpec = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(psSpec)
                pbBag.IsReadOnly = IsReadOnly
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                pbBag = Nothing
                Return Nothing
            End Try
            Return pbBag
        End Function

#End Region

#Region "LoadProperties"

        ''' <summary>
        ''' Registers the seven definitions that the bag builders look up by key; the keys here must
        ''' match the names used in CreatePropertyBag and CreatePreviewBag.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Properties.Add("IDScriptBlocks", New beldaVan.Core.Support.PropertyDefinition("IDScriptBlocks"))
            Properties.Add("ScriptsID", New beldaVan.Core.Support.PropertyDefinition("ScriptsID"))
            ' Only Title, Release and LastUpdated get a display title, description and category;
            ' the others are registered by name alone. Release is shown under the title Status.
            Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title", "Title", "The title of the item", "General Information"))
            Properties.Add("ScriptType", New beldaVan.Core.Support.PropertyDefinition("ScriptType"))
            Properties.Add("ScriptBody", New beldaVan.Core.Support.PropertyDefinition("ScriptBody"))
            Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
            Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
        End Sub

#End Region

#Region "IConvertible"

        ''' <summary>
        ''' Reports Object, so code inspecting the type code sees a composite type even though the
        ''' conversions below each work from a single field.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        ''' <summary>
        ''' True only for a positive ID: 12 gives True, while 0, the default for a new record, or
        ''' any negative ID gives False. The provider is ignored here and in every conversion below.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            If _IDScriptBlocks > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Convert.ToByte throws OverflowException for IDs outside 0 to 255, for example 300.
        ''' </summary>
        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            Return Convert.ToByte(_IDScriptBlocks)
        End Function

        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            ' Treats the ID as a UTF-16 code unit, so 65 becomes 'A'; an ID outside 0 to 65535
            ' throws OverflowException.
            Return Convert.ToChar(_IDScriptBlocks)
        End Function

        ''' <summary>
        ''' The one conversion not based on the ID: it returns the last-updated time.
        ''' </summary>
        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
            Return _LastUpdated
        End Function

        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDScriptBlocks)
        End Function

        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return Convert.ToDouble(_IDScriptBlocks)
        End Function

        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            ' Throws OverflowException for IDs outside -32768 to 32767.
            Return Convert.ToInt16(_IDScriptBlocks)
        End Function

        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            Return _IDScriptBlocks
        End Function

        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(_IDScriptBlocks)
        End Function

        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            ' Throws OverflowException for IDs outside -128 to 127.
            Return Convert.ToSByte(_IDScriptBlocks)
        End Function

        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            Return Convert.ToSingle(_IDScriptBlocks)
        End Function

        ''' <summary>
        ''' Gives the same text as the parameterless ToString, for example "42"; this overload is
        ''' the one reached through an IConvertible reference.
        ''' </summary>
        Public Shadows Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            Return Convert.ToString(_IDScriptBlocks)
        End Function

        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            ' Delegates to Convert.ChangeType on the integer ID, so a request for DateTime throws
            ' InvalidCastException rather than returning LastUpdated as ToDateTime does.
            Return Convert.ChangeType(_IDScriptBlocks, conversionType)
        End Function

        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            ' The unsigned conversions throw OverflowException for any negative ID, and ToUInt16
            ' also for IDs above 65535.
            Return Convert.ToUInt16(_IDScriptBlocks)
        End Function

        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDScriptBlocks)
        End Function

        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDScriptBlocks)
        End Function

#End Region

    End Class

End Namespace
