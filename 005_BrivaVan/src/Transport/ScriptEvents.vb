' Holds one script-event record as a serializable transport object and converts it between typed
' fields, XML attributes, ADO.NET DataSets and PropertyBag editors. Property setters send each
' real change through the base class's PropertyChange hook, then set _IsDirty and rerun Validate.
' The constructors, Fill and the Nothing-target paths of FromDataSet and FromPropertyBag write
' fields directly and skip that hook. CreateDataset defines the table that ToDataSet fills, and
' CreatePropertyBag or CreatePreviewBag build the spec sets that the ToPropertyBag, ToPreviewBag
' and ToPreviewBags methods fill; those builders look up definitions that LoadProperties registers
' under the same names. Equality, ToString and every IConvertible conversion except ToDateTime are
' driven by the record id, and each catch block either calls RaiseError or publishes through
' ExceptionManager, depending on ThrowErrors.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports BrivaVan.Transport

Namespace Transport
    '''<summary>
    ''' ScriptEvents Transport 
    '''</summary>    
    <System.SerializableAttribute(), XmlRoot("ScriptEvents")> _
    Public Class ScriptEvents : Inherits beldaVan.Transport.Base : Implements IConvertible

#Region " Transport definitions "

#Region " Class Definitions "
        'private class level variables
        Private Shadows _IDScriptEvents As Integer = 0
        ''' <summary>
        ''' Each field backs one public property, and its initial value is what a
        ''' parameterless-constructed record carries until a setter, Fill or a loader replaces it.
        ''' The id field declared just above uses Shadows, so it hides any base member of the same
        ''' name; base-class code reading its own member sees a separate value.
        ''' </summary>
        Private _CreatedByUsersID As Integer = 0
        ''' <summary>
        ''' CreatedDate starts at a fixed literal, unlike LastUpdated, so an unset record has a
        ''' constant creation date rather than its construction time.
        ''' </summary>
        Private _CreatedDate As DateTime = #1/1/1970#
        Private _Title As String = ""
        Private _ScriptName As String = ""
        Private _ScriptFunction As String = ""
        Private _ScriptType As Integer = 0
        Private _PortalID As Integer = 0
        Private _Release As Integer = 0
        ''' <summary>
        ''' LastUpdated is initialised with Now for each new instance, so two records built a moment
        ''' apart differ here even when all other fields match; Equals ignores this field.
        ''' </summary>
        Private _LastUpdated As DateTime = Now

        ''' <summary>
        ''' Validate sets _Valid to True unconditionally, so every instance counts as valid whatever
        ''' its field values. Each constructor, Fill and each accepted setter change call it, so any
        ''' check added here would run at all of those points.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub

        'constructor without Cache Management
        Public Sub New()
            ' The same literal is used as the DataTable name in CreateDataset and as the XmlRoot
            ' element name. XmlSerializer needs this parameterless constructor to create instances
            ' when it reads XML.
            MyBase.New("ScriptEvents")
            Validate()
        End Sub

        'constructor with Cache Management
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("ScriptEvents")
            ' Stores the caller's cache manager in the base Cache property before Validate runs;
            ' the ByRef parameter is only read, so the caller's variable is not replaced.
            Cache = aCache
            Validate()
        End Sub

        'constructor without Cache Management
        Public Sub New(IDScriptEvents As Integer, _
            CreatedByUsersID As Integer, _
            CreatedDate As DateTime, _
            Title As String, _
            ScriptName As String, _
            ScriptFunction As String, _
            ScriptType As Integer, _
            PortalID As Integer, _
            Release As Integer, _
            LastUpdated As DateTime)
            MyBase.New("ScriptEvents")
            ' Fields are assigned directly rather than through the properties, so no
            ' PropertyChange call happens and _IsDirty is not set for these initial values.
            _IDScriptEvents = IDScriptEvents
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _Title = Title
            _ScriptName = ScriptName
            _ScriptFunction = ScriptFunction
            _ScriptType = ScriptType
            _PortalID = PortalID
            _Release = Release
            _LastUpdated = LastUpdated
            Validate()
        End Sub

        ''' <summary>
        ''' Overwrites all ten fields in one call without the setters, so no change notifications
        ''' are raised and the dirty flag stays as it was. FromDataSet uses this to load each
        ''' element of its array result.
        ''' </summary>
        Public Sub Fill (IDScriptEvents As Integer, _
            CreatedByUsersID As Integer, _
            CreatedDate As DateTime, _
            Title As String, _
            ScriptName As String, _
            ScriptFunction As String, _
            ScriptType As Integer, _
            PortalID As Integer, _
            Release As Integer, _
            LastUpdated As DateTime)
            _IDScriptEvents = IDScriptEvents
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _Title = Title
            _ScriptName = ScriptName
            _ScriptFunction = ScriptFunction
            _ScriptType = ScriptType
            _PortalID = PortalID
            _Release = Release
            _LastUpdated = LastUpdated
            Validate()
        End Sub

        ''' <summary>
        ''' Returns the record id as text, for example "42" for id 42. Because it uses Shadows
        ''' rather than Overrides, a call through a variable typed as Object or as the base class
        ''' does not reach this method.
        ''' </summary>
        Public Shadows Function ToString() As String
            Return _IDScriptEvents.ToString()
        End Function

        Public Overrides Function Equals(obj As Object) As Boolean
            ' Instances are equal only when their runtime types match exactly and their ids are
            ' equal, so a derived-class instance never equals a ScriptEvents. Two records with id
            ' 12 and different titles compare equal, and so do two unsaved records with the
            ' default id 0.
            If obj Is Nothing OrElse (Not Me.GetType() Is obj.GetType()) Then Return False
            Return (CType(obj, ScriptEvents).IDScriptEvents = Me.IDScriptEvents)

        End Function

#End Region

#Region " Properties "

        ''' <summary>
        ''' The unique id assigned to the record
        ''' </summary> 
        <XmlIgnore()>
        <Browsable(False)>
        Public Overrides Property ID() As Integer
            Get
                ' ID is the base-class override of the record id and reads the same field as
                ' IDScriptEvents. XmlIgnore keeps it out of XML so the id is written once, as the
                ' IDScriptEvents attribute, and Browsable(False) hides it from property grids.
                Return _IDScriptEvents
            End Get
            Set(ByVal Value As Integer)
                ' Ignore starts False and is checked after PropertyChange; if it comes back True,
                ' the new value is dropped, the field keeps its old value and the record is not
                ' marked dirty.
                Dim Ignore As Boolean = False

                ' Assigning the current value does nothing: there is no PropertyChange call, no
                ' dirty flag and no Validate. The change name reported is "IDScriptEvents" even
                ' when the caller assigned ID.
                If Value <> _IDScriptEvents Then
                    ' PropertyChange gets the new value before the old one and runs before the
                    ' field is written, so anything it calls still reads the old id from this
                    ' object.
                    PropertyChange(Me,"IDScriptEvents",Value, _IDScriptEvents, Ignore)
                    if not Ignore
                        _IsDirty = True
                        _IDScriptEvents = Value
                        Validate()
                    End If
                End If
            End Set
        End Property
        ''' <summary>
        ''' The unique id assigned to the record
        ''' </summary>
        <Description("The unique id assigned to the record")>
        <XmlAttribute("IDScriptEvents")> _
        Public Property IDScriptEvents() As Integer
            Get
                Return _IDScriptEvents
            End Get
            Set(ByVal Value As Integer)
                ' Delegates to the ID setter so both property names share one change path; the
                ' XmlAttribute on this property is what carries the id in XML.
                ID = value
            End Set
        End Property

        ''' <summary>
        ''' Fields other than the id and LastUpdated carry an empty Description attribute, so tools
        ''' reading DescriptionAttribute show no text for them; the bag builders take their
        ''' descriptions from the Properties definitions instead.
        ''' </summary>
        <Description("")>
        <XmlAttribute("CreatedByUsersID")> _
        Public Property CreatedByUsersID() As Integer
            Get
                Return _CreatedByUsersID
            End Get
            Set(ByVal Value As Integer)
                Dim Ignore As Boolean = False
                ' Same veto pattern as ID: an unchanged value is skipped, and PropertyChange can
                ' cancel the change through Ignore before the field, dirty flag and validity are
                ' updated.
                If Value <> _CreatedByUsersID Then
                    PropertyChange(Me,"CreatedByUsersID",Value, _CreatedByUsersID, Ignore)
                    If Not Ignore
                        _IsDirty = True
                        _CreatedByUsersID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <Description("")>
        <XmlAttribute("CreatedDate")> _
        Public Property CreatedDate() As DateTime
            Get
                Return _CreatedDate
            End Get
            Set(ByVal Value As DateTime)
                Dim Ignore As Boolean = False
                ' DateTime values compare by ticks, so a value that differs only in milliseconds
                ' still counts as a change and goes through PropertyChange.
                If Value <> _CreatedDate Then
                    PropertyChange(Me,"CreatedDate",Value, _CreatedDate, Ignore)
                    If Not Ignore
                        _IsDirty = True
                        _CreatedDate = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <Description("")>
        <XmlAttribute("Title")> _
        Public Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                Dim Ignore As Boolean = False
                ' VB's <> on strings treats Nothing and an empty string as equal, so setting Title
                ' from "" to Nothing, or back, is seen as no change and the field keeps its old
                ' value.
                If Value <> _Title Then
                    PropertyChange(Me,"Title",Value, _Title, Ignore)
                    If Not Ignore
                        _IsDirty = True
                        _Title = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <Description("")>
        <XmlAttribute("ScriptName")> _
        Public Property ScriptName() As String
            Get
                Return _ScriptName
            End Get
            Set(ByVal Value As String)
                Dim Ignore As Boolean = False
                ' The Nothing-equals-empty rule of the Title setter applies here too; Title,
                ' ScriptName and ScriptFunction are the three string fields that the bag builders
                ' give text or role specs instead of plain specs.
                If Value <> _ScriptName Then
                    PropertyChange(Me,"ScriptName",Value, _ScriptName, Ignore)
                    If Not Ignore
                        _IsDirty = True
                        _ScriptName = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <Description("")>
        <XmlAttribute("ScriptFunction")> _
        Public Property ScriptFunction() As String
            Get
                Return _ScriptFunction
            End Get
            Set(ByVal Value As String)
                Dim Ignore As Boolean = False
                If Value <> _ScriptFunction Then
                    PropertyChange(Me,"ScriptFunction",Value, _ScriptFunction, Ignore)
                    If Not Ignore
                        _IsDirty = True
                        _ScriptFunction = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <Description("")>
        <XmlAttribute("ScriptType")> _
        Public Property ScriptType() As Integer
            Get
                Return _ScriptType
            End Get
            Set(ByVal Value As Integer)
                Dim Ignore As Boolean = False
                ' ScriptType is a plain Integer with no range check in this class; any value,
                ' negatives included, is accepted and passes Validate.
                If Value <> _ScriptType Then
                    PropertyChange(Me,"ScriptType",Value, _ScriptType, Ignore)
                    If Not Ignore
                        _IsDirty = True
                        _ScriptType = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <Description("")>
        <XmlAttribute("PortalID")> _
        Public Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)
                Dim Ignore As Boolean = False
                ' PortalID is read back from a bag through RawValue.ToInt32 in FromPropertyBag,
                ' like CreatedByUsersID, while the other integer fields cast Value.
                If Value <> _PortalID Then
                    PropertyChange(Me,"PortalID",Value, _PortalID, Ignore)
                    If Not Ignore
                        _IsDirty = True
                        _PortalID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <Description("")>
        <XmlAttribute("Release")> _
        Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                Dim Ignore As Boolean = False
                If Value <> _Release Then
                    PropertyChange(Me,"Release",Value, _Release, Ignore)
                    If Not Ignore
                        _IsDirty = True
                        _Release = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The last time the record was updated
        ''' </summary> 
        <Description("The last time the record was updated")>
        <XmlAttribute("LastUpdated")> _
        Public Property LastUpdated() As DateTime
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As DateTime)
                Dim Ignore As Boolean = False

                ' No other setter touches LastUpdated, so it changes only when callers assign it
                ' themselves, through Fill or through a loader.
                If Value <> _LastUpdated Then
                    PropertyChange(Me,"LastUpdated",Value, _LastUpdated, Ignore)
                    If Not Ignore
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

#End Region

#Region " From DataSet Implementation "

        'Object to Dataset; all fields
        Public Function ToDataSet(Optional ByRef objScriptEvents() As ScriptEvents = Nothing) As DataSet
            ' Builds a fresh DataSet through CreateDataset and fills its ScriptEvents table with
            ' this object's fields when no array is passed, or one row per array element
            ' otherwise. The array is ByRef but only read. On failure the exception is raised or
            ' published and Nothing is returned.
            Dim dsScriptEvents As DataSet
            Dim objRow As DataRow
            Dim objItem As ScriptEvents
            Try
                ' CreateDataset returns False after its own error handling when the schema cannot
                ' be built; the method then falls through to Return Nothing.
                If Me.CreateDataset(dsScriptEvents) = True Then
                    If objScriptEvents Is Nothing Then
                        objRow = dsScriptEvents.Tables("ScriptEvents").NewRow
                        ' The single-object branch reads the private fields directly and produces
                        ' exactly one row.
                        objRow("IDScriptEvents") = _IDScriptEvents
                        objRow("CreatedByUsersID") = _CreatedByUsersID
                        objRow("CreatedDate") = _CreatedDate
                        objRow("Title") = _Title
                        objRow("ScriptName") = _ScriptName
                        objRow("ScriptFunction") = _ScriptFunction
                        objRow("ScriptType") = _ScriptType
                        objRow("PortalID") = _PortalID
                        objRow("Release") = _Release
                        objRow("LastUpdated") = _LastUpdated
                        dsScriptEvents.Tables("ScriptEvents").Rows.Add(objRow)
                    Else
                        ' IDScriptEvents is the table's primary key, so with ids 5 and 5 the
                        ' second Rows.Add throws a ConstraintException and the catch returns
                        ' Nothing instead of a partial set. An empty array gives a table with no
                        ' rows, and a Nothing element throws and ends the same way.
                        For Each objItem In objScriptEvents
                            objRow = dsScriptEvents.Tables("ScriptEvents").NewRow
                            ' objItem.ID reads the same field as IDScriptEvents, so the key column
                            ' holds the record id.
                            objRow("IDScriptEvents") = objItem.ID
                            objRow("CreatedByUsersID") = objItem.CreatedByUsersID
                            objRow("CreatedDate") = objItem.CreatedDate
                            objRow("Title") = objItem.Title
                            objRow("ScriptName") = objItem.ScriptName
                            objRow("ScriptFunction") = objItem.ScriptFunction
                            objRow("ScriptType") = objItem.ScriptType
                            objRow("PortalID") = objItem.PortalID
                            objRow("Release") = objItem.Release
                            objRow("LastUpdated") = objItem.LastUpdated
                            dsScriptEvents.Tables("ScriptEvents").Rows.Add(objRow)
                        Next
                    End If
                    Return dsScriptEvents
                End If
            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
            End Try
            Return Nothing
        End Function

        'Dataset to Object; all fields
        Public Function FromDataSet(ByRef dsScriptEvents As DataSet, Optional ByRef objScriptEvents() As ScriptEvents = Nothing, Optional TableIndex As Integer = 0) As Boolean
            ' Reads the table at TableIndex through a DataView. With no array, it copies the first
            ' row into this object; with an array, it replaces the caller's array with one new
            ' ScriptEvents per row. Returns True on success and False for a Nothing set, an empty
            ' table or any exception.
            Dim dtView As DataView
            Dim drrView As DataRowView
            Dim i As Integer
            Dim boolReturn As Boolean = True

            ' A Nothing DataSet returns False before the Try, so neither RaiseError nor Publish
            ' runs for it.
            If dsScriptEvents Is Nothing Then Return False

            Try

                ' A TableIndex past the last table makes Tables(TableIndex) throw, which the catch
                ' turns into False. The DataView shows the table's current rows, so rows marked
                ' deleted are skipped.
                dtView = New DataView(dsScriptEvents.Tables(TableIndex))

                If dtView.Count > 0 Then
                    i = 0

                    ' This branch reads only row 0 and ignores any further rows. Fields are
                    ' written directly, so PropertyChange, _IsDirty and Validate are not involved.
                    If objScriptEvents Is Nothing Then
                        drrView = dtView(0)
                        ' CType throws on a DBNull in an Integer or DateTime column, so a null in
                        ' any of them fails the whole call after the fields before it have already
                        ' been overwritten.
                        _IDScriptEvents = CType(drrView("IDScriptEvents"), Integer)
                        _CreatedByUsersID = CType(drrView("CreatedByUsersID"), Integer)
                        _CreatedDate = CType(drrView("CreatedDate"), DateTime)
                        _Title = CType(drrView("Title"), String)
                        _ScriptName = CType(drrView("ScriptName"), String)
                        _ScriptFunction = CType(drrView("ScriptFunction"), String)
                        _ScriptType = CType(drrView("ScriptType"), Integer)
                        _PortalID = CType(drrView("PortalID"), Integer)
                        _Release = CType(drrView("Release"), Integer)
                        _LastUpdated = CType(drrView("LastUpdated"), DateTime)
                    Else

                        ' ReDim without Preserve discards whatever the caller's array held and
                        ' sizes it to the row count: for three rows the upper bound is 2, and
                        ' indexes 0 to 2 are filled in view order.
                        ReDim objScriptEvents(dtView.Count - 1)

                        For Each drrView In dtView

                            ' Each element is a new instance from the parameterless constructor,
                            ' so it has no Cache set, and Fill loads it without change
                            ' notifications.
                            objScriptEvents(i) = New ScriptEvents
                            objScriptEvents(i).Fill(CType(drrView("IDScriptEvents"), Integer), _
                                CType(drrView("CreatedByUsersID"), Integer), _
                                CType(drrView("CreatedDate"), DateTime), _
                                CType(drrView("Title"), String), _
                                CType(drrView("ScriptName"), String), _
                                CType(drrView("ScriptFunction"), String), _
                                CType(drrView("ScriptType"), Integer), _
                                CType(drrView("PortalID"), Integer), _
                                CType(drrView("Release"), Integer), _
                                CType(drrView("LastUpdated"), DateTime))

                            i = i + 1

                        Next

                    End If

                Else
                    ' An empty table sets the array argument to Nothing and returns False, and
                    ' this object's fields stay unchanged.
                    objScriptEvents = Nothing
                    Return False
                End If

            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If

                ' After an exception in the array branch, the caller's array has already been
                ' resized; elements before the failing row are filled, and the rest are Nothing.
                Return False
            End Try

            Return boolReturn
        End Function

        'Create Dataset; all fields
        Public Function CreateDataset(ByRef dsScriptEvents As DataSet) As Boolean
            ' Assigns a new DataSet to the ByRef argument, holding one table named ScriptEvents
            ' with ten typed columns whose names match the keys used by ToDataSet, FromDataSet and
            ' the bag loaders. Returns False only when building the schema throws.
            Dim dtScriptEvents As DataTable
            ' pk is a one-element array (upper bound 0) because DataTable.PrimaryKey takes an
            ' array of columns.
            Dim pk(0) As DataColumn
            Dim col As DataColumn
            Dim retValue As Boolean = True
            Try
                dsScriptEvents = New DataSet

                dtScriptEvents = dsScriptEvents.Tables.Add("ScriptEvents")
                ' Only the id column is kept in col because it becomes the primary key; once that
                ' key is set, the table rejects duplicate and null ids.
                col = dtScriptEvents.Columns.Add("IDScriptEvents", Type.GetType("System.Int32"))
                dtScriptEvents.Columns.Add("CreatedByUsersID", Type.GetType("System.Int32"))
                dtScriptEvents.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
                dtScriptEvents.Columns.Add("Title", Type.GetType("System.String"))
                dtScriptEvents.Columns.Add("ScriptName", Type.GetType("System.String"))
                dtScriptEvents.Columns.Add("ScriptFunction", Type.GetType("System.String"))
                dtScriptEvents.Columns.Add("ScriptType", Type.GetType("System.Int32"))
                dtScriptEvents.Columns.Add("PortalID", Type.GetType("System.Int32"))
                dtScriptEvents.Columns.Add("Release", Type.GetType("System.Int32"))
                dtScriptEvents.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
                pk(0) = col
                dtScriptEvents.PrimaryKey = pk

            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If

                retValue = False
            End Try
            Return retValue
        End Function

#End Region

#Region " Property Bag Implementation "

        ''' <summary>
        ''' Fills the editable spec set from CreatePropertyBag with this object's fields, or with
        ''' objScriptEvents when one is given. Returns Nothing if the bag cannot be built or any
        ''' value step throws.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objScriptEvents As ScriptEvents = Nothing, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Dim pbBag As beldaVan.Core.Support.PropertyBag
            Try
                ' CreatePropertyBag both assigns pbBag through ByRef and returns it, so this
                ' Nothing check covers a failed build before any Item lookup runs.
                If Me.CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                If objScriptEvents Is Nothing Then
                    pbBag.Properties.Item("IDScriptEvents").InitializeValues(_IDScriptEvents)
                    pbBag.Properties.Item("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                    pbBag.Properties.Item("CreatedDate").InitializeValues(_CreatedDate)
                    pbBag.Properties.Item("Title").InitializeValues(_Title)
                    pbBag.Properties.Item("ScriptName").InitializeValues(_ScriptName)
                    pbBag.Properties.Item("ScriptFunction").InitializeValues(_ScriptFunction)
                    pbBag.Properties.Item("ScriptType").InitializeValues(_ScriptType)
                    pbBag.Properties.Item("PortalID").InitializeValues(_PortalID)
                    pbBag.Properties.Item("Release").InitializeValues(_Release)
                    pbBag.Properties.Item("LastUpdated").InitializeValues(_LastUpdated)
                Else
                    ' The other-object branch reads through public getters, which return the same
                    ' fields the first branch reads directly.
                    pbBag.Properties.Item("IDScriptEvents").InitializeValues(objScriptEvents.IDScriptEvents)
                    pbBag.Properties.Item("CreatedByUsersID").InitializeValues(objScriptEvents.CreatedByUsersID)
                    pbBag.Properties.Item("CreatedDate").InitializeValues(objScriptEvents.CreatedDate)
                    pbBag.Properties.Item("Title").InitializeValues(objScriptEvents.Title)
                    pbBag.Properties.Item("ScriptName").InitializeValues(objScriptEvents.ScriptName)
                    pbBag.Properties.Item("ScriptFunction").InitializeValues(objScriptEvents.ScriptFunction)
                    pbBag.Properties.Item("ScriptType").InitializeValues(objScriptEvents.ScriptType)
                    pbBag.Properties.Item("PortalID").InitializeValues(objScriptEvents.PortalID)
                    pbBag.Properties.Item("Release").InitializeValues(objScriptEvents.Release)
                    pbBag.Properties.Item("LastUpdated").InitializeValues(objScriptEvents.LastUpdated)
                End If
            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If

                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        'PropertyBag from Dataset
        Public Function ToPropertyBag(ByRef dsScriptEvents As DataSet, Optional RowIndex As Integer = 0, Optional TableIndex As Integer = 0, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            ' Fills a CreatePropertyBag spec set from one DataSet row instead of an object. For a
            ' Nothing DataSet, it returns a bag with specs but no values, built with the id as
            ' DefaultProperty and no DisplayProperty, whatever arguments were passed.
            Dim drrView As DataRowView
            Dim dtView As DataView
            Dim pbBag As beldaVan.Core.Support.PropertyBag
            Dim retValue As Boolean = True

            If dsScriptEvents Is Nothing Then Return Me.CreatePropertyBag(pbBag)

            Try

                If Me.CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                dtView = New DataView(dsScriptEvents.Tables(TableIndex))
                ' A RowIndex at or past the row count returns the bag with specs but no values;
                ' for 3 rows, RowIndex 3 gives such a bag. A negative RowIndex passes this test (3
                ' > -1), dtView(-1) then throws, and the catch returns Nothing.
                If dtView.Count > RowIndex Then
                    drrView = dtView(RowIndex)
                    ' Values are passed as raw column objects, so a DBNull in the row reaches
                    ' InitializeValues as DBNull rather than failing a cast here.
                    pbBag.Properties.Item("IDScriptEvents").InitializeValues(drrView("IDScriptEvents"))
                    pbBag.Properties.Item("CreatedByUsersID").InitializeValues(drrView("CreatedByUsersID"))
                    pbBag.Properties.Item("CreatedDate").InitializeValues(drrView("CreatedDate"))
                    pbBag.Properties.Item("Title").InitializeValues(drrView("Title"))
                    pbBag.Properties.Item("ScriptName").InitializeValues(drrView("ScriptName"))
                    pbBag.Properties.Item("ScriptFunction").InitializeValues(drrView("ScriptFunction"))
                    pbBag.Properties.Item("ScriptType").InitializeValues(drrView("ScriptType"))
                    pbBag.Properties.Item("PortalID").InitializeValues(drrView("PortalID"))
                    pbBag.Properties.Item("Release").InitializeValues(drrView("Release"))
                    pbBag.Properties.Item("LastUpdated").InitializeValues(drrView("LastUpdated"))
                End If

            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If

                pbBag = Nothing
                retValue = False
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Copies one row into a bag the same way as the DataSet overload of ToPropertyBag, but
        ''' takes the bag from CreatePreviewBag with IsReadOnly True. The Nothing-DataSet shortcut
        ''' returns a CreatePropertyBag spec set instead, which this class does not mark read-only.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsScriptEvents As DataSet, Optional RowIndex As Integer = 0, Optional TableIndex As Integer = 0, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Dim drrView As DataRowView
            Dim dtView As DataView
            Dim pbBag As beldaVan.Core.Support.PropertyBag
            Dim retValue As Boolean = True

            If dsScriptEvents Is Nothing Then Return Me.CreatePropertyBag(pbBag)

            Try

                ' The preview bag uses role specs for Title, ScriptName and ScriptFunction, so
                ' callers get a different spec type for those three fields than ToPropertyBag
                ' gives.
                If Me.CreatePreviewBag(pbBag,True,DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                dtView = New DataView(dsScriptEvents.Tables(TableIndex))
                If dtView.Count > RowIndex Then
                    drrView = dtView(RowIndex)
                    pbBag.Properties.Item("IDScriptEvents").InitializeValues(drrView("IDScriptEvents"))
                    pbBag.Properties.Item("CreatedByUsersID").InitializeValues(drrView("CreatedByUsersID"))
                    pbBag.Properties.Item("CreatedDate").InitializeValues(drrView("CreatedDate"))
                    pbBag.Properties.Item("Title").InitializeValues(drrView("Title"))
                    pbBag.Properties.Item("ScriptName").InitializeValues(drrView("ScriptName"))
                    pbBag.Properties.Item("ScriptFunction").InitializeValues(drrView("ScriptFunction"))
                    pbBag.Properties.Item("ScriptType").InitializeValues(drrView("ScriptType"))
                    pbBag.Properties.Item("PortalID").InitializeValues(drrView("PortalID"))
                    pbBag.Properties.Item("Release").InitializeValues(drrView("Release"))
                    pbBag.Properties.Item("LastUpdated").InitializeValues(drrView("LastUpdated"))
                End If

            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If

                pbBag = Nothing
                retValue = False
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Builds one read-only preview bag per row of the chosen table and returns them in a
        ''' Hashtable keyed by bag, with a display label as each value. A Nothing DataSet or an
        ''' exception yields an empty Hashtable, while a failed bag build mid-loop returns Nothing
        ''' and drops the bags already built.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsScriptEvents As DataSet, Optional aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional TableIndex As Integer = 0, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As Hashtable
            Dim retHash As New Hashtable
            Dim drrView As DataRowView
            Dim pbBag As beldaVan.Core.Support.PropertyBag

            If dsScriptEvents Is Nothing Then Return retHash

            Try
                Dim dtView As DataView = New DataView(dsScriptEvents.Tables(TableIndex))

                For Each drrView In dtView
                    ' A new bag is created for every row, so each key in the result is a distinct
                    ' object.
                    If Me.CreatePreviewBag(pbBag,True,DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    pbBag.Properties.Item("IDScriptEvents").InitializeValues(drrView("IDScriptEvents"))
                    pbBag.Properties.Item("CreatedByUsersID").InitializeValues(drrView("CreatedByUsersID"))
                    pbBag.Properties.Item("CreatedDate").InitializeValues(drrView("CreatedDate"))
                    pbBag.Properties.Item("Title").InitializeValues(drrView("Title"))
                    pbBag.Properties.Item("ScriptName").InitializeValues(drrView("ScriptName"))
                    pbBag.Properties.Item("ScriptFunction").InitializeValues(drrView("ScriptFunction"))
                    pbBag.Properties.Item("ScriptType").InitializeValues(drrView("ScriptType"))
                    pbBag.Properties.Item("PortalID").InitializeValues(drrView("PortalID"))
                    pbBag.Properties.Item("Release").InitializeValues(drrView("Release"))
                    pbBag.Properties.Item("LastUpdated").InitializeValues(drrView("LastUpdated"))
                    ' The label comes from aHash when it holds the row id as a string key,
                    ' otherwise from the row's Title. For a row with id 7, an aHash containing "7"
                    ' supplies aHash.Items("7").value; without that key, the Title column is used.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(drrView("IDScriptEvents"),String)) Then
                        ' The stored value is the value member of the SerialHashTable entry, not
                        ' the entry itself.
                        retHash.Add(pbBag,aHash.Items(CType(drrView("IDScriptEvents"),String)).value)
                    Else
                        retHash.Add(pbBag,drrView("Title"))
                    End If
                Next

            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If

                retHash = New Hashtable
            End Try
            Return retHash
        End Function

        'Property Bag to object (by Reference, does not return object!)
        Public Function FromPropertyBag(ByRef pbScriptEvents As beldaVan.Core.Support.PropertyBag, Optional ByRef objScriptEvents As ScriptEvents = Nothing, Optional CreateIfNothing As Boolean = False) As Boolean
            ' Copies the ten values out of a bag into this object when objScriptEvents is Nothing
            ' and CreateIfNothing is False, and into objScriptEvents otherwise. Returns False for
            ' a Nothing bag or when any read or cast throws; fields written before the failing one
            ' keep their new values.
            Dim retValue As Boolean = True
            If pbScriptEvents Is Nothing Then Return False

            Try
                ' With CreateIfNothing set, a Nothing target is replaced by a new instance and
                ' handed back through the ByRef argument, so the values go to that object and this
                ' one is left untouched.
                If CreateIfNothing And objScriptEvents Is Nothing Then objScriptEvents = New ScriptEvents

                If objScriptEvents Is Nothing Then
                    ' This branch writes the private fields directly, skipping PropertyChange, the
                    ' dirty flag and Validate. A Value that CType cannot convert to the field's
                    ' type throws, and the method returns False.
                    _IDScriptEvents = CType(pbScriptEvents.Properties.Item("IDScriptEvents").Value, Integer)
                    ' CreatedByUsersID and PortalID are read through RawValue.ToInt32 rather than
                    ' by casting Value as the other fields are.
                    _CreatedByUsersID = pbScriptEvents.Properties.Item("CreatedByUsersID").RawValue.ToInt32
                    _CreatedDate = CType(pbScriptEvents.Properties.Item("CreatedDate").Value, DateTime)
                    _Title = CType(pbScriptEvents.Properties.Item("Title").Value, String)
                    _ScriptName = CType(pbScriptEvents.Properties.Item("ScriptName").Value, String)
                    _ScriptFunction = CType(pbScriptEvents.Properties.Item("ScriptFunction").Value, String)
                    _ScriptType = CType(pbScriptEvents.Properties.Item("ScriptType").Value, Integer)
                    _PortalID = pbScriptEvents.Properties.Item("PortalID").RawValue.ToInt32
                    _Release = CType(pbScriptEvents.Properties.Item("Release").Value, Integer)
                    _LastUpdated = CType(pbScriptEvents.Properties.Item("LastUpdated").Value, DateTime)
                Else
                    ' This branch goes through the target's public setters, so each changed value
                    ' calls PropertyChange, can be vetoed through Ignore, marks the target dirty
                    ' and reruns Validate, while unchanged values are skipped. The id goes through
                    ' IDScriptEvents and therefore the ID setter.
                    objScriptEvents.IDScriptEvents = CType(pbScriptEvents.Properties.Item("IDScriptEvents").Value, Integer)
                    objScriptEvents.CreatedByUsersID = pbScriptEvents.Properties.Item("CreatedByUsersID").RawValue.ToInt32
                    objScriptEvents.CreatedDate = CType(pbScriptEvents.Properties.Item("CreatedDate").Value, DateTime)
                    objScriptEvents.Title = CType(pbScriptEvents.Properties.Item("Title").Value, String)
                    objScriptEvents.ScriptName = CType(pbScriptEvents.Properties.Item("ScriptName").Value, String)
                    objScriptEvents.ScriptFunction = CType(pbScriptEvents.Properties.Item("ScriptFunction").Value, String)
                    objScriptEvents.ScriptType = CType(pbScriptEvents.Properties.Item("ScriptType").Value, Integer)
                    objScriptEvents.PortalID = pbScriptEvents.Properties.Item("PortalID").RawValue.ToInt32
                    objScriptEvents.Release = CType(pbScriptEvents.Properties.Item("Release").Value, Integer)
                    objScriptEvents.LastUpdated = CType(pbScriptEvents.Properties.Item("LastUpdated").Value, DateTime)
                End If

            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If

                retValue = False
            End Try
            Return retValue
        End Function

        ''' <summary>
        ''' Builds a new editable PropertyBag with one spec per field, in LoadProperties order, and
        ''' returns it while also assigning it through the ByRef argument. Each spec's title,
        ''' category and description come from the Properties definitions. Any exception leaves both
        ''' the argument and the result as Nothing.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Dim pbSpec As beldaVan.Core.Support.PropertySpec

            Try
                pbBag = New beldaVan.Core.Support.PropertyBag
                ' These Properties lookups need the keys added in LoadProperties. The spec names
                ' must also match the names used by the Item lookups in the ToPropertyBag,
                ' ToPreviewBag and FromPropertyBag methods.
                pbSpec = New beldaVan.Core.Support.PropertySpec("IDScriptEvents",Properties("IDScriptEvents").Title, GetType(Integer),Properties("IDScriptEvents").Category, Properties("IDScriptEvents").Description)
                ' Only the id spec is flagged read-only here; the other nine specs keep whatever
                ' default their spec type has.
                pbSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                ' With no DefaultProperty given, the bag defaults to the id. DisplayProperty is
                ' copied as given, Nothing included.
                If DefaultProperty Is Nothing
                    pbBag.DefaultProperty = "IDScriptEvents"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(pbSpec)

                ' CreatedByUsersID uses PropertyUserSpec and the three string fields use
                ' PropertyTextSpec with two extra arguments; the remaining fields use the plain
                ' PropertySpec with their CLR type.
                pbSpec = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID",Properties("CreatedByUsersID").Title, GetType(Integer),Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(pbSpec)

                pbSpec = New beldaVan.Core.Support.PropertySpec("CreatedDate",Properties("CreatedDate").Title, GetType(DateTime),Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(pbSpec)

                pbSpec = New beldaVan.Core.Support.PropertyTextSpec("Title",Properties("Title").Title, GetType(String),Properties("Title").Category, Properties("Title").Description, "", 150)
                pbBag.Properties.Add(pbSpec)

                pbSpec = New beldaVan.Core.Support.PropertyTextSpec("ScriptName",Properties("ScriptName").Title, GetType(String),Properties("ScriptName").Category, Properties("ScriptName").Description, "", 50)
                pbBag.Properties.Add(pbSpec)

                pbSpec = New beldaVan.Core.Support.PropertyTextSpec("ScriptFunction",Properties("ScriptFunction").Title, GetType(String),Properties("ScriptFunction").Category, Properties("ScriptFunction").Description, "", 50)
                pbBag.Properties.Add(pbSpec)

                pbSpec = New beldaVan.Core.Support.PropertySpec("ScriptType",Properties("ScriptType").Title, GetType(Integer),Properties("ScriptType").Category, Properties("ScriptType").Description)
                pbBag.Properties.Add(pbSpec)

                pbSpec = New beldaVan.Core.Support.PropertySpec("PortalID",Properties("PortalID").Title, GetType(Integer),Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(pbSpec)

                pbSpec = New beldaVan.Core.Support.PropertySpec("Release",Properties("Release").Title, GetType(Integer),Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(pbSpec)

                pbSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated",Properties("LastUpdated").Title, GetType(DateTime),Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(pbSpec)

            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If

                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Builds the same ten specs as CreatePropertyBag, but the three string fields use
        ''' PropertyRoleSpec with a True flag instead of PropertyTextSpec. The whole bag's
        ''' IsReadOnly is set from the argument, True by default.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional IsReadOnly As Boolean = True, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Dim pbSpec As beldaVan.Core.Support.PropertySpec

            Try
                pbBag = New beldaVan.Core.Support.PropertyBag
                pbSpec = New beldaVan.Core.Support.PropertySpec("IDScriptEvents",Properties("IDScriptEvents").Title, GetType(Integer),Properties("IDScriptEvents").Category, Properties("IDScriptEvents").Description)
                pbSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing
                    pbBag.DefaultProperty = "IDScriptEvents"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(pbSpec)

                pbSpec = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID",Properties("CreatedByUsersID").Title, GetType(Integer),Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(pbSpec)

                pbSpec = New beldaVan.Core.Support.PropertySpec("CreatedDate",Properties("CreatedDate").Title, GetType(DateTime),Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(pbSpec)

                pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("Title",Properties("Title").Title, GetType(String),Properties("Title").Category, Properties("Title").Description, True)
                pbBag.Properties.Add(pbSpec)

                pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("ScriptName",Properties("ScriptName").Title, GetType(String),Properties("ScriptName").Category, Properties("ScriptName").Description, True)
                pbBag.Properties.Add(pbSpec)

                pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("ScriptFunction",Properties("ScriptFunction").Title, GetType(String),Properties("ScriptFunction").Category, Properties("ScriptFunction").Description, True)
                pbBag.Properties.Add(pbSpec)

                pbSpec = New beldaVan.Core.Support.PropertySpec("ScriptType",Properties("ScriptType").Title, GetType(Integer),Properties("ScriptType").Category, Properties("ScriptType").Description)
                pbBag.Properties.Add(pbSpec)

                pbSpec = New beldaVan.Core.Support.PropertySpec("PortalID",Properties("PortalID").Title, GetType(Integer),Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(pbSpec)

                pbSpec = New beldaVan.Core.Support.PropertySpec("Release",Properties("Release").Title, GetType(Integer),Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(pbSpec)

                pbSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated",Properties("LastUpdated").Title, GetType(DateTime),Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(pbSpec)

                ' IsReadOnly is applied only after all specs are added; if any spec step throws,
                ' the catch returns Nothing and this line never runs.
                pbBag.IsReadOnly = IsReadOnly
            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If

                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Registers one PropertyDefinition per field under the field's name. Both bag builders
        ''' index Properties by these exact strings, so a key renamed here without changing them
        ''' makes those builders end in their catch blocks.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Properties.Add("IDScriptEvents",New beldaVan.Core.Support.PropertyDefinition("IDScriptEvents"))
            Properties.Add("CreatedByUsersID",New beldaVan.Core.Support.PropertyDefinition("CreatedByUsersID"))
            Properties.Add("CreatedDate",New beldaVan.Core.Support.PropertyDefinition("CreatedDate"))
            Properties.Add("Title",New beldaVan.Core.Support.PropertyDefinition("Title"))
            Properties.Add("ScriptName",New beldaVan.Core.Support.PropertyDefinition("ScriptName"))
            Properties.Add("ScriptFunction",New beldaVan.Core.Support.PropertyDefinition("ScriptFunction"))
            Properties.Add("ScriptType",New beldaVan.Core.Support.PropertyDefinition("ScriptType"))
            Properties.Add("PortalID",New beldaVan.Core.Support.PropertyDefinition("PortalID"))
            Properties.Add("Release",New beldaVan.Core.Support.PropertyDefinition("Release"))
            Properties.Add("LastUpdated",New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))

        End Sub

#End Region

#Region " IConvertible "
        ''' <summary>
        ''' Reports TypeCode.Object because the record is not a built-in primitive. The conversions
        ''' below ignore their provider argument, and all but ToDateTime derive their result from
        ''' the id.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        Public Function ToBoolean(provider As System.IFormatProvider) As Boolean Implements IConvertible.ToBoolean
            ' True only for a positive id: 12 gives True, while 0 (the default for an unsaved
            ' record) and any negative id give False.
            If _IDScriptEvents > 0 Then Return True
            Return False
        End Function

        Public Function ToByte(provider As System.IFormatProvider) As Byte Implements IConvertible.ToByte
            ' Convert.ToByte throws OverflowException outside 0 to 255, so an id of 300 or -1
            ' fails here.
            Return Convert.ToByte(_IDScriptEvents)
        End Function

        Public Function ToChar(provider As System.IFormatProvider) As Char Implements IConvertible.ToChar
            ' Convert.ToChar returns the character whose code is the id, so 65 gives "A"; ids
            ' below 0 or above 65535 throw OverflowException.
            Return Convert.ToChar(_IDScriptEvents)
        End Function

        Public Function ToDateTime(provider As System.IFormatProvider) As System.DateTime Implements IConvertible.ToDateTime
            ' ToDateTime is the one conversion not based on the id; it returns LastUpdated.
            Return _LastUpdated
        End Function

        Public Function ToDecimal(provider As System.IFormatProvider) As Decimal Implements IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDScriptEvents)
        End Function

        Public Function ToDouble(provider As System.IFormatProvider) As Double Implements IConvertible.ToDouble
            Return Convert.ToDouble(_IDScriptEvents)
        End Function

        Public Function ToInt16(provider As System.IFormatProvider) As Short Implements IConvertible.ToInt16
            ' Convert.ToInt16 throws OverflowException for ids above 32767 or below -32768.
            Return Convert.ToInt16(_IDScriptEvents)
        End Function

        Public Function ToInt32(provider As System.IFormatProvider) As Integer Implements IConvertible.ToInt32
            ' Returns the id as is, with no conversion and no overflow case.
            Return _IDScriptEvents
        End Function

        Public Function ToInt64(provider As System.IFormatProvider) As Long Implements IConvertible.ToInt64
            Return Convert.ToInt64(_IDScriptEvents)
        End Function

        Public Function ToSByte(provider As System.IFormatProvider) As SByte Implements IConvertible.ToSByte
            ' The SByte range is -128 to 127, so an id of 200 throws OverflowException.
            Return Convert.ToSByte(_IDScriptEvents)
        End Function

        Public Function ToSingle(provider As System.IFormatProvider) As Single Implements IConvertible.ToSingle
            Return Convert.ToSingle(_IDScriptEvents)
        End Function

        Public Shadows Function ToString(provider As System.IFormatProvider) As String Implements IConvertible.ToString
            ' Returns the same text as the parameterless ToString; the provider is not passed on
            ' to Convert.
            Return Convert.ToString(_IDScriptEvents)
        End Function

        Public Function ToType(conversionType As System.Type, provider As System.IFormatProvider) As Object Implements IConvertible.ToType
            ' Converts the id, not the record, through Convert.ChangeType without the provider, so
            ' asking for DateTime throws InvalidCastException, unlike ToDateTime, which returns
            ' LastUpdated.
            Return Convert.ChangeType(_IDScriptEvents, conversionType)
        End Function

        Public Function ToUInt16(provider As System.IFormatProvider) As UShort Implements IConvertible.ToUInt16
            ' The unsigned conversions throw OverflowException for any negative id, and ToUInt16
            ' also fails for ids above 65535.
            Return Convert.ToUInt16(_IDScriptEvents)
        End Function

        Public Function ToUInt32(provider As System.IFormatProvider) As UInteger Implements IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDScriptEvents)
        End Function

        Public Function ToUInt64(provider As System.IFormatProvider) As ULong Implements IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDScriptEvents)
        End Function

#End Region

#End Region

    End Class
End Namespace
