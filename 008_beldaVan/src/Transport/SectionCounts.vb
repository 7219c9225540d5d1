' Holds one SectionCounts record of ten values (an ID, a section ID, an item ID, a count, day,
' month, year, week and hour numbers, and a last-updated time) and converts it to and from a
' DataSet built by CreateDataset and PropertyBag objects built by CreatePropertyBag or
' CreatePreviewBag. Those bags take their titles from the definitions registered in
' LoadProperties. Property setters pass each change through PropertyChange, which can cancel it,
' then mark the record dirty and call Validate. Fill, the full constructor and FromDataSet write
' fields directly and skip that path. Each DataSet and PropertyBag method catches its own
' exceptions and either hands them to RaiseError or publishes them, depending on ThrowErrors.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports beldaVan.Core
Imports beldaVan.xPlatform

Namespace Transport
    <Serializable(), XmlRoot("SectionCounts")> Public Class SectionCounts
        Inherits Base
        Implements IConvertible

#Region " Base Declarations "

        ''' <summary>
        ''' Assigning Nothing to an Int32 gives 0, so an ID and every other integer field start at 0
        ''' until a constructor, Fill, a setter or a loader writes them.
        ''' </summary>
        Private _IDSectionCounts As Int32 = Nothing
        Private _SectionID As Int32 = Nothing
        Private _itemID As Int32 = Nothing
        Private _theCount As Int32 = Nothing
        Private _aDay As Int32 = Nothing
        Private _aMonth As Int32 = Nothing
        Private _aYear As Int32 = Nothing
        ''' <summary>
        ''' Set to the clock time when the instance is created. The parameterless and cache
        ''' constructors keep that time, while the full constructor, Fill and the loaders overwrite
        ''' it.
        ''' </summary>
        Private _LastUpdated As DateTime = Now
        Private _aWeek As Int32 = Nothing
        Private _aHour As Int32 = Nothing


        ''' <summary>
        ''' Accepts every combination of values. The setters, constructors and Fill call it after
        ''' each change, so any rule added here runs on all of those paths.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub

#End Region

#Region " Constructures "

        ''' <summary>
        ''' Passes the table name "SectionCounts" to the base class and leaves all fields at their
        ''' defaults.
        ''' </summary>
        Public Sub New()
            MyBase.New("SectionCounts")
            Validate()
        End Sub

        ''' <summary>
        ''' Same as the parameterless constructor, but also hands the given cache manager to the
        ''' base Cache property before validating.
        ''' </summary>
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("SectionCounts")
            Me.Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Stores all ten values straight into the fields. It does not call PropertyChange and does
        ''' not set the dirty flag, so a record built here counts as unchanged.
        ''' </summary>
        Public Sub New(ByVal IDSectionCounts As Integer, ByVal SectionID As Integer, ByVal itemID As Integer, ByVal theCount As Integer, ByVal aDay As Integer, ByVal aMonth As Integer, ByVal aYear As Integer, ByVal LastUpdated As DateTime, ByVal aWeek As Integer, ByVal aHour As Integer)
            MyBase.New("SectionCounts")
            _IDSectionCounts = IDSectionCounts
            _SectionID = SectionID
            _itemID = itemID
            _theCount = theCount
            _aDay = aDay
            _aMonth = aMonth
            _aYear = aYear
            _LastUpdated = LastUpdated
            _aWeek = aWeek
            _aHour = aHour
            Validate()
        End Sub

#End Region

#Region " Base Methods "

        ''' <summary>
        ''' Overwrites all ten fields at once without going through the setters, so no change
        ''' notifications fire, the dirty flag stays as it was, and nothing can cancel any single
        ''' value. FromDataSet uses it to populate each array element.
        ''' </summary>
        Public Sub Fill(ByVal IDSectionCounts As Integer, ByVal SectionID As Integer, ByVal itemID As Integer, ByVal theCount As Integer, ByVal aDay As Integer, ByVal aMonth As Integer, ByVal aYear As Integer, ByVal LastUpdated As DateTime, ByVal aWeek As Integer, ByVal aHour As Integer)
            _IDSectionCounts = IDSectionCounts
            _SectionID = SectionID
            _itemID = itemID
            _theCount = theCount
            _aDay = aDay
            _aMonth = aMonth
            _aYear = aYear
            _LastUpdated = LastUpdated
            _aWeek = aWeek
            _aHour = aHour
            Validate()
        End Sub

        ''' <summary>
        ''' Returns only the ID as text, so a record with ID 42 prints as "42". Because it is
        ''' declared Overloads rather than Overrides, it hides the inherited ToString instead of
        ''' replacing it, and calls made through a base-typed reference do not reach it.
        ''' </summary>
        Public Overloads Function ToString() As String
            Return _IDSectionCounts.ToString()
        End Function

        ''' <summary>
        ''' Two records are equal when they are of exactly the same runtime type and have the same
        ''' ID. All other fields, including the counts and the date parts, are ignored.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' An exact type comparison rejects a derived-type instance even when its ID matches,
            ' and it rejects Nothing before the cast below can fail.
            If obj Is Nothing OrElse (Not Me.GetType() Is obj.GetType()) Then
                Return False
            End If
            Return CType(obj, SectionCounts).IDSectionCounts = IDSectionCounts
        End Function

#End Region

#Region " Base Properties "

        ''' <summary>
        ''' Base-class view of the record key. It shares its storage and its change path with
        ''' IDSectionCounts, is kept out of XML, and is hidden from property browsers.
        ''' </summary>
        <XmlIgnore(), Browsable(False)> Public Overrides Property ID() As Integer
            Get
                Return _IDSectionCounts
            End Get
            Set(ByVal Value As Integer)
                ' Assigning the current value again does nothing, so no notification fires and the
                ' record is not marked dirty.
                If Not Value = _IDSectionCounts Then
                    Dim cancel As Boolean = False
                    ' Passes the new value, the old value and a ByRef cancel flag. The
                    ' notification uses the public name "IDSectionCounts" rather than "ID", so
                    ' listeners see one name whichever property was assigned.
                    PropertyChange(Me, "IDSectionCounts", Value, _IDSectionCounts, cancel)
                    ' A handler that sets cancel to True leaves the stored value, the dirty flag
                    ' and the validity untouched.
                    If Not cancel Then
                        _IsDirty = True
                        _IDSectionCounts = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Serialised as an XML attribute and used as the DataSet primary key and as the default
        ''' bag property.
        ''' </summary>
        <XmlAttribute("IDSectionCounts"), Description("The unique id assigned to the record")> Public Property IDSectionCounts() As Integer
            Get
                Return _IDSectionCounts
            End Get
            Set(ByVal Value As Integer)
                ' Delegates to the ID setter so that both property names share one notification
                ' and dirty-tracking path.
                ID = Value
            End Set
        End Property

        ''' <summary>
        ''' This setter and the remaining ones follow the same order as ID: skip when unchanged,
        ''' notify with the property name, and only when not cancelled mark the record dirty, store
        ''' the value and revalidate.
        ''' </summary>
        <XmlAttribute("SectionID"), Description("")> Public Property SectionID() As Integer
            Get
                Return _SectionID
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _SectionID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "SectionID", Value, _SectionID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _SectionID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("itemID"), Description("")> Public Property itemID() As Integer
            Get
                Return _itemID
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _itemID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "itemID", Value, _itemID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _itemID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("theCount"), Description("")> Public Property theCount() As Integer
            Get
                Return _theCount
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _theCount Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "theCount", Value, _theCount, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _theCount = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("aDay"), Description("")> Public Property aDay() As Integer
            Get
                Return _aDay
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _aDay Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "aDay", Value, _aDay, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _aDay = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("aMonth"), Description("")> Public Property aMonth() As Integer
            Get
                Return _aMonth
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _aMonth Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "aMonth", Value, _aMonth, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _aMonth = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("aYear"), Description("")> Public Property aYear() As Integer
            Get
                Return _aYear
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _aYear Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "aYear", Value, _aYear, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _aYear = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' A DateTime compared with = here, so only an exactly equal time counts as unchanged, down
        ''' to the tick.
        ''' </summary>
        <XmlAttribute("LastUpdated"), Description("The last time the record was updated")> Public Property LastUpdated() As DateTime
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As DateTime)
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

        <XmlAttribute("aWeek"), Description("")> Public Property aWeek() As Integer
            Get
                Return _aWeek
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _aWeek Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "aWeek", Value, _aWeek, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _aWeek = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("aHour"), Description("")> Public Property aHour() As Integer
            Get
                Return _aHour
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _aHour Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "aHour", Value, _aHour, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _aHour = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

#End Region

#Region " Base DataSet Functions "

        ''' <summary>
        ''' With no array, returns a one-row DataSet built from this instance's fields. With an
        ''' array, it adds one row per element, read through that element's public properties. An
        ''' empty array gives a table with no rows. Because IDSectionCounts is the primary key, two
        ''' elements with the same ID make Rows.Add throw, and the handler below then produces
        ''' Nothing.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objSectionCounts() As SectionCounts = Nothing) As DataSet
            Try
                Dim dsSectionCounts As DataSet
                Dim objLoopSectionCounts As SectionCounts
                ' CreateDataset returns False only after it has already handled its own failure,
                ' so this method just yields Nothing in that case.
                If CreateDataset(dsSectionCounts) Then
                    ' The instance's own private fields are used only when no array is supplied.
                    ' An array of any length, even zero, switches to the per-element branch.
                    If objSectionCounts Is Nothing Then
                        Dim rowSectionCounts As DataRow
                        rowSectionCounts = dsSectionCounts.Tables("SectionCounts").NewRow
                        rowSectionCounts("IDSectionCounts") = _IDSectionCounts
                        rowSectionCounts("SectionID") = _SectionID
                        rowSectionCounts("itemID") = _itemID
                        rowSectionCounts("theCount") = _theCount
                        rowSectionCounts("aDay") = _aDay
                        rowSectionCounts("aMonth") = _aMonth
                        rowSectionCounts("aYear") = _aYear
                        rowSectionCounts("LastUpdated") = _LastUpdated
                        rowSectionCounts("aWeek") = _aWeek
                        rowSectionCounts("aHour") = _aHour
                        dsSectionCounts.Tables("SectionCounts").Rows.Add(rowSectionCounts)
                    Else
                        Dim rowSectionCounts As DataRow
                        ' The array reference is ByRef but is only read here, never replaced. A
                        ' Nothing element would throw and end the whole conversion in the handler.
                        For Each objLoopSectionCounts In objSectionCounts
                            rowSectionCounts = dsSectionCounts.Tables("SectionCounts").NewRow
                            rowSectionCounts("IDSectionCounts") = objLoopSectionCounts.ID
                            rowSectionCounts("SectionID") = objLoopSectionCounts.SectionID
                            rowSectionCounts("itemID") = objLoopSectionCounts.itemID
                            rowSectionCounts("theCount") = objLoopSectionCounts.theCount
                            rowSectionCounts("aDay") = objLoopSectionCounts.aDay
                            rowSectionCounts("aMonth") = objLoopSectionCounts.aMonth
                            rowSectionCounts("aYear") = objLoopSectionCounts.aYear
                            rowSectionCounts("LastUpdated") = objLoopSectionCounts.LastUpdated
                            rowSectionCounts("aWeek") = objLoopSectionCounts.aWeek
                            rowSectionCounts("aHour") = objLoopSectionCounts.aHour
                            dsSectionCounts.Tables("SectionCounts").Rows.Add(rowSectionCounts)
                        Next
                    End If
                    Return dsSectionCounts
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                ' Whether an error goes to RaiseError or to the exception manager is decided by
                ' the inherited ThrowErrors flag. In either case control ends at the Return
                ' Nothing below.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
            End Try
            ' Reached only after an exception has been handled. The successful paths return inside
            ' the Try.
            Return Nothing
        End Function

        ''' <summary>
        ''' Loads rows from the table at TableIndex. With no array, only the first row is copied
        ''' into this instance's fields. With an array, the caller's array is replaced by one new
        ''' SectionCounts per row. Returns False when the DataSet is Nothing, when the table has no
        ''' rows, or when any step throws.
        ''' </summary>
        Public Function FromDataSet(ByRef dsSectionCounts As DataSet, Optional ByRef objSectionCounts() As SectionCounts = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            If Not dsSectionCounts Is Nothing Then
                Dim blnReturnValue As Boolean = True
                Try
                    Dim myView As DataView
                    ' A TableIndex with no matching table throws here and is handled below as a
                    ' False result.
                    myView = New DataView(dsSectionCounts.Tables(TableIndex))
                    If myView.Count > 0 Then
                        Dim mySectionCounts As DataRowView
                        Dim intLoop As Integer = 0
                        ' The branch depends on whether the caller passed an array, not on how
                        ' many rows the table holds. A three-row table read without an array still
                        ' loads only row 0.
                        If objSectionCounts Is Nothing Then
                            mySectionCounts = myView.Item(0)
                            ' Writes fields directly, so there is no PropertyChange, no dirty flag
                            ' and no Validate. A DBNull or non-numeric cell makes CType throw, and
                            ' the fields already assigned keep their new values.
                            _IDSectionCounts = CType(mySectionCounts("IDSectionCounts"), Integer)
                            _SectionID = CType(mySectionCounts("SectionID"), Integer)
                            _itemID = CType(mySectionCounts("itemID"), Integer)
                            _theCount = CType(mySectionCounts("theCount"), Integer)
                            _aDay = CType(mySectionCounts("aDay"), Integer)
                            _aMonth = CType(mySectionCounts("aMonth"), Integer)
                            _aYear = CType(mySectionCounts("aYear"), Integer)
                            _LastUpdated = CType(mySectionCounts("LastUpdated"), DateTime)
                            _aWeek = CType(mySectionCounts("aWeek"), Integer)
                            _aHour = CType(mySectionCounts("aHour"), Integer)
                        Else
                            ' ReDim takes the upper bound, so 3 rows give ReDim(2), which is slots
                            ' 0 to 2. Because the parameter is ByRef, the caller's variable now
                            ' points at this new array.
                            ReDim objSectionCounts(myView.Count - 1)
                            For Each mySectionCounts In myView
                                objSectionCounts(intLoop) = New SectionCounts
                                ' The arguments follow Fill's parameter order. If a cell fails to
                                ' convert partway through, earlier slots stay filled and later
                                ' slots stay Nothing, and the method returns False.
                                objSectionCounts(intLoop).Fill(CType(mySectionCounts("IDSectionCounts"), Integer), CType(mySectionCounts("SectionID"), Integer), CType(mySectionCounts("itemID"), Integer), CType(mySectionCounts("theCount"), Integer), CType(mySectionCounts("aDay"), Integer), CType(mySectionCounts("aMonth"), Integer), CType(mySectionCounts("aYear"), Integer), CType(mySectionCounts("LastUpdated"), DateTime), CType(mySectionCounts("aWeek"), Integer), CType(mySectionCounts("aHour"), Integer))
                                intLoop += 1
                            Next
                        End If
                    Else
                        ' An empty table clears the caller's array, even if one was passed in, so
                        ' the caller cannot mistake old contents for loaded rows.
                        objSectionCounts = Nothing
                        blnReturnValue = False
                    End If
                Catch ex As Exception
                    If ThrowErrors Then
                        RaiseError(Me, ex)
                    Else
                        Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                    End If
                    ' Set after the error is handled, so a caller that does not use ThrowErrors
                    ' still sees the failure through the return value.
                    blnReturnValue = False
                End Try
                Return blnReturnValue
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Builds a new DataSet with one "SectionCounts" table whose ten columns match the names
        ''' and types the other methods read and write. IDSectionCounts is the primary key. The
        ''' DataSet is returned through the ByRef argument and the Boolean reports success.
        ''' </summary>
        Public Function CreateDataset(ByRef dsSectionCounts As DataSet) As Boolean
            Dim blnReturnValue As Boolean = True
            Try
                ' The caller's variable is replaced before any column is added, so on failure it
                ' may hold a partly built DataSet while the method returns False.
                dsSectionCounts = New DataSet
                Dim Table As DataTable
                Dim column As DataColumn
                Table = dsSectionCounts.Tables.Add("SectionCounts")
                ' Only the first column is kept in a variable, because that one column becomes the
                ' primary key below.
                column = Table.Columns.Add("IDSectionCounts", Type.GetType("System.Int32"))
                Table.Columns.Add("SectionID", Type.GetType("System.Int32"))
                Table.Columns.Add("itemID", Type.GetType("System.Int32"))
                Table.Columns.Add("theCount", Type.GetType("System.Int32"))
                Table.Columns.Add("aDay", Type.GetType("System.Int32"))
                Table.Columns.Add("aMonth", Type.GetType("System.Int32"))
                Table.Columns.Add("aYear", Type.GetType("System.Int32"))
                Table.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
                Table.Columns.Add("aWeek", Type.GetType("System.Int32"))
                Table.Columns.Add("aHour", Type.GetType("System.Int32"))
                ' A one-column primary key makes the table reject two rows with the same
                ' IDSectionCounts value.
                Table.PrimaryKey = New DataColumn() {column}
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                blnReturnValue = False
            End Try
            Return blnReturnValue
        End Function

#End Region

#Region " Base PropertyBag Functions "

        ''' <summary>
        ''' Builds an editable-spec bag through CreatePropertyBag, then fills its values either from
        ''' this instance's fields or, when a record is passed, from that record's public
        ''' properties. The function name doubles as the result variable that CreatePropertyBag
        ''' fills by reference.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objSectionCounts As SectionCounts = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Support.PropertyBag
            Try
                ' If the bag specs cannot be built, this returns Nothing instead of trying to set
                ' values on a missing bag.
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                ' Each InitializeValues call looks up a spec by the same key that
                ' CreatePropertyBag added. A key missing from the bag would throw and end in the
                ' handler.
                If objSectionCounts Is Nothing Then
                    ToPropertyBag.Properties("IDSectionCounts").InitializeValues(_IDSectionCounts)
                    ToPropertyBag.Properties("SectionID").InitializeValues(_SectionID)
                    ToPropertyBag.Properties("itemID").InitializeValues(_itemID)
                    ToPropertyBag.Properties("theCount").InitializeValues(_theCount)
                    ToPropertyBag.Properties("aDay").InitializeValues(_aDay)
                    ToPropertyBag.Properties("aMonth").InitializeValues(_aMonth)
                    ToPropertyBag.Properties("aYear").InitializeValues(_aYear)
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                    ToPropertyBag.Properties("aWeek").InitializeValues(_aWeek)
                    ToPropertyBag.Properties("aHour").InitializeValues(_aHour)
                Else
                    ToPropertyBag.Properties("IDSectionCounts").InitializeValues(objSectionCounts.IDSectionCounts)
                    ToPropertyBag.Properties("SectionID").InitializeValues(objSectionCounts.SectionID)
                    ToPropertyBag.Properties("itemID").InitializeValues(objSectionCounts.itemID)
                    ToPropertyBag.Properties("theCount").InitializeValues(objSectionCounts.theCount)
                    ToPropertyBag.Properties("aDay").InitializeValues(objSectionCounts.aDay)
                    ToPropertyBag.Properties("aMonth").InitializeValues(objSectionCounts.aMonth)
                    ToPropertyBag.Properties("aYear").InitializeValues(objSectionCounts.aYear)
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(objSectionCounts.LastUpdated)
                    ToPropertyBag.Properties("aWeek").InitializeValues(objSectionCounts.aWeek)
                    ToPropertyBag.Properties("aHour").InitializeValues(objSectionCounts.aHour)
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' Any failure after the bag was created discards it, so callers get either a fully
                ' initialised bag or Nothing.
                ToPropertyBag = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Fills a bag from the row at RowIndex of the table at TableIndex. A Nothing DataSet
        ''' yields a bag with specs but no values and with the default property "IDSectionCounts". A
        ''' RowIndex at or past the row count yields a bag with specs but no values.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsSectionCounts As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Support.PropertyBag
            If dsSectionCounts Is Nothing Then
                ' This path ignores DefaultProperty and DisplayProperty, so the bag falls back to
                ' "IDSectionCounts" as its default property.
                Return CreatePropertyBag(ToPropertyBag, Nothing, Nothing)
            Else
                Dim blnReturnValue As Boolean = True
                Try
                    If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    Dim myView As DataView
                    myView = New DataView(dsSectionCounts.Tables(TableIndex))
                    ' A RowIndex of 5 on a 5-row view fails this test and leaves the values
                    ' uninitialised. A negative index passes the test, then throws in Item and
                    ' ends as Nothing.
                    If myView.Count > RowIndex Then
                        Dim mySectionCounts As DataRowView
                        mySectionCounts = myView.Item(RowIndex)
                        ' The raw cell objects are passed on without conversion, so a DBNull cell
                        ' reaches InitializeValues as DBNull.
                        ToPropertyBag.Properties("IDSectionCounts").InitializeValues(mySectionCounts("IDSectionCounts"))
                        ToPropertyBag.Properties("SectionID").InitializeValues(mySectionCounts("SectionID"))
                        ToPropertyBag.Properties("itemID").InitializeValues(mySectionCounts("itemID"))
                        ToPropertyBag.Properties("theCount").InitializeValues(mySectionCounts("theCount"))
                        ToPropertyBag.Properties("aDay").InitializeValues(mySectionCounts("aDay"))
                        ToPropertyBag.Properties("aMonth").InitializeValues(mySectionCounts("aMonth"))
                        ToPropertyBag.Properties("aYear").InitializeValues(mySectionCounts("aYear"))
                        ToPropertyBag.Properties("LastUpdated").InitializeValues(mySectionCounts("LastUpdated"))
                        ToPropertyBag.Properties("aWeek").InitializeValues(mySectionCounts("aWeek"))
                        ToPropertyBag.Properties("aHour").InitializeValues(mySectionCounts("aHour"))
                    End If
                Catch ex As Exception
                    If ThrowErrors Then
                        RaiseError(Me, ex)
                    Else
                        Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                    End If
                    ' The bag built above is dropped on any error, so a half-filled bag is never
                    ' returned.
                    ToPropertyBag = Nothing
                End Try
            End If
        End Function

        ''' <summary>
        ''' Same row selection as the DataSet overload of ToPropertyBag, but the specs come from
        ''' CreatePreviewBag with the bag marked read-only.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsSectionCounts As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Support.PropertyBag
            If dsSectionCounts Is Nothing Then
                ' A Nothing DataSet still goes through CreatePropertyBag here, so that result is
                ' not marked read-only the way a bag from CreatePreviewBag is.
                Return CreatePropertyBag(ToPreviewBag, Nothing, Nothing)
            Else
                Dim blnReturnValue As Boolean = True
                Try
                    ' True makes the whole bag read-only, not just the ID property.
                    If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    Dim myView As DataView
                    myView = New DataView(dsSectionCounts.Tables(TableIndex))
                    If myView.Count > RowIndex Then
                        Dim mySectionCounts As DataRowView
                        mySectionCounts = myView.Item(RowIndex)
                        ToPreviewBag.Properties("IDSectionCounts").InitializeValues(mySectionCounts("IDSectionCounts"))
                        ToPreviewBag.Properties("SectionID").InitializeValues(mySectionCounts("SectionID"))
                        ToPreviewBag.Properties("itemID").InitializeValues(mySectionCounts("itemID"))
                        ToPreviewBag.Properties("theCount").InitializeValues(mySectionCounts("theCount"))
                        ToPreviewBag.Properties("aDay").InitializeValues(mySectionCounts("aDay"))
                        ToPreviewBag.Properties("aMonth").InitializeValues(mySectionCounts("aMonth"))
                        ToPreviewBag.Properties("aYear").InitializeValues(mySectionCounts("aYear"))
                        ToPreviewBag.Properties("LastUpdated").InitializeValues(mySectionCounts("LastUpdated"))
                        ToPreviewBag.Properties("aWeek").InitializeValues(mySectionCounts("aWeek"))
                        ToPreviewBag.Properties("aHour").InitializeValues(mySectionCounts("aHour"))
                    End If
                Catch ex As Exception
                    If ThrowErrors Then
                        RaiseError(Me, ex)
                    Else
                        Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                    End If
                    ToPreviewBag = Nothing
                End Try
            End If
        End Function

        ''' <summary>
        ''' Builds one read-only preview bag per row and returns a Hashtable whose keys are the bags
        ''' and whose values are row IDs or substitutes taken from aHash. Each bag is a new object,
        ''' so two rows with the same ID never collide as keys. A Nothing DataSet gives an empty
        ''' table.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsSectionCounts As DataSet, Optional ByVal aHash As Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            Dim objReturn As New Hashtable
            If dsSectionCounts Is Nothing Then
                Return objReturn
            Else
                Try
                    Dim myView As New DataView(dsSectionCounts.Tables(TableIndex))
                    For Each mySectionCounts As DataRowView In myView
                        Dim myBag As Core.Support.PropertyBag
                        ' A spec-building failure here returns Nothing rather than an empty
                        ' Hashtable, unlike the Nothing-DataSet case and the exception case.
                        If CreatePreviewBag(myBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                        myBag.Properties("IDSectionCounts").InitializeValues(mySectionCounts("IDSectionCounts"))
                        myBag.Properties("SectionID").InitializeValues(mySectionCounts("SectionID"))
                        myBag.Properties("itemID").InitializeValues(mySectionCounts("itemID"))
                        myBag.Properties("theCount").InitializeValues(mySectionCounts("theCount"))
                        myBag.Properties("aDay").InitializeValues(mySectionCounts("aDay"))
                        myBag.Properties("aMonth").InitializeValues(mySectionCounts("aMonth"))
                        myBag.Properties("aYear").InitializeValues(mySectionCounts("aYear"))
                        myBag.Properties("LastUpdated").InitializeValues(mySectionCounts("LastUpdated"))
                        myBag.Properties("aWeek").InitializeValues(mySectionCounts("aWeek"))
                        myBag.Properties("aHour").InitializeValues(mySectionCounts("aHour"))
                        If Not aHash Is Nothing Then
                            ' aHash is keyed by the ID in text form. For ID 42 the lookup key is
                            ' "42", and when found the entry's Value replaces the ID as the
                            ' Hashtable value.
                            If aHash.ContainsKey(CType(mySectionCounts("IDSectionCounts"), String)) Then
                                objReturn.Add(myBag, aHash.Item(CType(mySectionCounts("IDSectionCounts"), String)).Value)
                            Else
                                ' With no matching aHash entry, the value stored is the raw ID
                                ' cell, not a string.
                                objReturn.Add(myBag, mySectionCounts("IDSectionCounts"))
                            End If
                        Else
                            objReturn.Add(myBag, mySectionCounts("IDSectionCounts"))
                        End If
                    Next
                Catch ex As Exception
                    If ThrowErrors Then
                        RaiseError(Me, ex)
                    Else
                        Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                    End If
                    ' An error anywhere discards all bags already added, so the caller gets an
                    ' empty Hashtable instead of a partial one.
                    objReturn = New Hashtable
                End Try
            End If
            Return objReturn
        End Function

        ''' <summary>
        ''' Copies values from a bag either into this instance's fields directly, or into a target
        ''' record through its setters. The setters fire PropertyChange and dirty tracking and can
        ''' be cancelled for each property. Returns False for a Nothing bag or on any error.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbSectionCounts As beldaVan.Core.Support.PropertyBag, Optional ByRef objSectionCounts As SectionCounts = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            If pbSectionCounts Is Nothing Then
                Return False
            Else
                Dim blnReturnValue As Boolean = True
                Try
                    ' With CreateIfNothing True, a new record is created and, through the ByRef
                    ' parameter, handed back to the caller. The setter branch below then fills it
                    ' instead of this instance.
                    If CreateIfNothing And objSectionCounts Is Nothing Then objSectionCounts = New SectionCounts
                    ' Writing to the fields skips PropertyChange, the dirty flag and Validate.
                    If objSectionCounts Is Nothing Then
                        _IDSectionCounts = CType(pbSectionCounts.Properties("IDSectionCounts").Value, Integer)
                        ' SectionID and itemID are read through RawValue.ToInt32, while the other
                        ' properties are read through Value.
                        _SectionID = CType(pbSectionCounts.Properties("SectionID").RawValue.ToInt32, Integer)
                        _itemID = CType(pbSectionCounts.Properties("itemID").RawValue.ToInt32, Integer)
                        _theCount = CType(pbSectionCounts.Properties("theCount").Value, Integer)
                        _aDay = CType(pbSectionCounts.Properties("aDay").Value, Integer)
                        _aMonth = CType(pbSectionCounts.Properties("aMonth").Value, Integer)
                        _aYear = CType(pbSectionCounts.Properties("aYear").Value, Integer)
                        _LastUpdated = CType(pbSectionCounts.Properties("LastUpdated").Value, DateTime)
                        _aWeek = CType(pbSectionCounts.Properties("aWeek").Value, Integer)
                        _aHour = CType(pbSectionCounts.Properties("aHour").Value, Integer)
                    Else
                        ' The ID is assigned first through IDSectionCounts, which goes through the
                        ' ID setter. If a listener cancels one property, the remaining properties
                        ' are still assigned.
                        objSectionCounts.IDSectionCounts = CType(pbSectionCounts.Properties("IDSectionCounts").Value, Integer)
                        objSectionCounts.SectionID = CType(pbSectionCounts.Properties("SectionID").RawValue.ToInt32, Integer)
                        objSectionCounts.itemID = CType(pbSectionCounts.Properties("itemID").RawValue.ToInt32, Integer)
                        objSectionCounts.theCount = CType(pbSectionCounts.Properties("theCount").Value, Integer)
                        objSectionCounts.aDay = CType(pbSectionCounts.Properties("aDay").Value, Integer)
                        objSectionCounts.aMonth = CType(pbSectionCounts.Properties("aMonth").Value, Integer)
                        objSectionCounts.aYear = CType(pbSectionCounts.Properties("aYear").Value, Integer)
                        objSectionCounts.LastUpdated = CType(pbSectionCounts.Properties("LastUpdated").Value, DateTime)
                        objSectionCounts.aWeek = CType(pbSectionCounts.Properties("aWeek").Value, Integer)
                        objSectionCounts.aHour = CType(pbSectionCounts.Properties("aHour").Value, Integer)
                    End If
                Catch ex As Exception
                    If ThrowErrors Then
                        RaiseError(Me, ex)
                    Else
                        Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                    End If
                    blnReturnValue = False
                End Try
                Return blnReturnValue
            End If
        End Function

        ''' <summary>
        ''' Creates a new bag with one spec per field, in the column order used by CreateDataset,
        ''' and returns it both through pbBag and as the result. On failure both become Nothing.
        ''' Titles, categories and descriptions come from the definitions added in LoadProperties.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Support.PropertyBag
            Try
                pbBag = New beldaVan.Core.Support.PropertyBag
                Dim aPropertySpec As beldaVan.Core.Support.PropertySpec
                ' Properties.Item must find every key used here. A missing definition throws, and
                ' the bag ends up Nothing.
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("IDSectionCounts", Properties.Item("IDSectionCounts").Title, GetType(System.Int32), Properties.Item("IDSectionCounts").Category, Properties.Item("IDSectionCounts").Description)
                ' Only the ID spec is made read-only, so editors can change every other field but
                ' not the key.
                aPropertySpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                ' With no caller choice, the ID becomes the default property.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDSectionCounts"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("SectionID", Properties.Item("SectionID").Title, GetType(System.Int32), Properties.Item("SectionID").Category, Properties.Item("SectionID").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("itemID", Properties.Item("itemID").Title, GetType(System.Int32), Properties.Item("itemID").Category, Properties.Item("itemID").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("theCount", Properties.Item("theCount").Title, GetType(System.Int32), Properties.Item("theCount").Category, Properties.Item("theCount").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("aDay", Properties.Item("aDay").Title, GetType(System.Int32), Properties.Item("aDay").Category, Properties.Item("aDay").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("aMonth", Properties.Item("aMonth").Title, GetType(System.Int32), Properties.Item("aMonth").Category, Properties.Item("aMonth").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("aYear", Properties.Item("aYear").Title, GetType(System.Int32), Properties.Item("aYear").Category, Properties.Item("aYear").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties.Item("LastUpdated").Title, GetType(System.DateTime), Properties.Item("LastUpdated").Category, Properties.Item("LastUpdated").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("aWeek", Properties.Item("aWeek").Title, GetType(System.Int32), Properties.Item("aWeek").Category, Properties.Item("aWeek").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("aHour", Properties.Item("aHour").Title, GetType(System.Int32), Properties.Item("aHour").Category, Properties.Item("aHour").Description)
                pbBag.Properties.Add(aPropertySpec)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' Clearing the ByRef argument as well means ToPropertyBag's "Is Nothing" check
                ' sees the failure.
                pbBag = Nothing
            End Try
            Return pbBag
        End Function


        ''' <summary>
        ''' Builds the same specs as CreatePropertyBag, then sets the whole bag's read-only flag
        ''' from IsReadOnly. Every shown caller passes True.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Support.PropertyBag
            Try
                pbBag = New beldaVan.Core.Support.PropertyBag
                Dim aPropertySpec As beldaVan.Core.Support.PropertySpec
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("IDSectionCounts", Properties.Item("IDSectionCounts").Title, GetType(System.Int32), Properties.Item("IDSectionCounts").Category, Properties.Item("IDSectionCounts").Description)
                aPropertySpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDSectionCounts"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("SectionID", Properties.Item("SectionID").Title, GetType(System.Int32), Properties.Item("SectionID").Category, Properties.Item("SectionID").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("itemID", Properties.Item("itemID").Title, GetType(System.Int32), Properties.Item("itemID").Category, Properties.Item("itemID").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("theCount", Properties.Item("theCount").Title, GetType(System.Int32), Properties.Item("theCount").Category, Properties.Item("theCount").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("aDay", Properties.Item("aDay").Title, GetType(System.Int32), Properties.Item("aDay").Category, Properties.Item("aDay").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("aMonth", Properties.Item("aMonth").Title, GetType(System.Int32), Properties.Item("aMonth").Category, Properties.Item("aMonth").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("aYear", Properties.Item("aYear").Title, GetType(System.Int32), Properties.Item("aYear").Category, Properties.Item("aYear").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties.Item("LastUpdated").Title, GetType(System.DateTime), Properties.Item("LastUpdated").Category, Properties.Item("LastUpdated").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("aWeek", Properties.Item("aWeek").Title, GetType(System.Int32), Properties.Item("aWeek").Category, Properties.Item("aWeek").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("aHour", Properties.Item("aHour").Title, GetType(System.Int32), Properties.Item("aHour").Category, Properties.Item("aHour").Description)
                pbBag.Properties.Add(aPropertySpec)
                ' Set after all specs are added, so a failure partway through never leaves a bag
                ' that has this flag but is missing specs.
                pbBag.IsReadOnly = IsReadOnly
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

#End Region

#Region " Base PropertyDefinition Collection "

        ''' <summary>
        ''' Registers a definition under each key that CreatePropertyBag and CreatePreviewBag look
        ''' up. The keys must match those spec names exactly.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Properties.Add("IDSectionCounts", New beldaVan.Core.Support.PropertyDefinition("IDSectionCounts"))
            Properties.Add("SectionID", New beldaVan.Core.Support.PropertyDefinition("SectionID"))
            Properties.Add("itemID", New beldaVan.Core.Support.PropertyDefinition("itemID"))
            Properties.Add("theCount", New beldaVan.Core.Support.PropertyDefinition("theCount"))
            Properties.Add("aDay", New beldaVan.Core.Support.PropertyDefinition("aDay"))
            Properties.Add("aMonth", New beldaVan.Core.Support.PropertyDefinition("aMonth"))
            Properties.Add("aYear", New beldaVan.Core.Support.PropertyDefinition("aYear"))
            ' LastUpdated is the only field registered with a title, a description and a category.
            ' The other fields get definitions built from the name alone.
            Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
            Properties.Add("aWeek", New beldaVan.Core.Support.PropertyDefinition("aWeek"))
            Properties.Add("aHour", New beldaVan.Core.Support.PropertyDefinition("aHour"))
        End Sub

#End Region

#Region " IConvertible "

        ''' <summary>
        ''' Reports Object, so generic conversion code treats the record as a compound value and
        ''' relies on the methods below.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        ''' <summary>
        ''' Returns True exactly when the ID is positive. A new record with ID 0, or one with a
        ''' negative ID, converts to False.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            If _IDSectionCounts > 0 Then Return True Else Return False
        End Function

        ''' <summary>
        ''' This method and the other numeric conversions convert the ID only, and the provider
        ''' argument is ignored. Convert.ToByte throws OverflowException for an ID above 255 or
        ''' below 0.
        ''' </summary>
        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            Return Convert.ToByte(_IDSectionCounts)
        End Function

        ''' <summary>
        ''' Convert.ToChar treats the ID as a character code and throws OverflowException outside 0
        ''' to 65535.
        ''' </summary>
        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            Return Convert.ToChar(_IDSectionCounts)
        End Function

        ''' <summary>
        ''' This is the only conversion that does not use the ID. It returns the last-updated time.
        ''' </summary>
        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
            Return _LastUpdated
        End Function

        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDSectionCounts)
        End Function

        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return Convert.ToDouble(_IDSectionCounts)
        End Function

        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            Return Convert.ToInt16(_IDSectionCounts)
        End Function

        ''' <summary>
        ''' Returns the ID unchanged, with no range check needed because the field is already an
        ''' Int32.
        ''' </summary>
        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            Return _IDSectionCounts
        End Function

        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(_IDSectionCounts)
        End Function

        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            Return Convert.ToSByte(_IDSectionCounts)
        End Function

        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            Return Convert.ToSingle(_IDSectionCounts)
        End Function

        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            Return Convert.ToString(_IDSectionCounts)
        End Function

        ''' <summary>
        ''' Hands the ID to Convert.ChangeType, so a request for a type the Int32 cannot become
        ''' throws from Convert, and the provider is not passed on.
        ''' </summary>
        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            Return Convert.ChangeType(_IDSectionCounts, conversionType)
        End Function

        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            Return Convert.ToUInt16(_IDSectionCounts)
        End Function

        ''' <summary>
        ''' An unsigned conversion of a negative ID throws OverflowException, while ID 0 converts to
        ''' 0.
        ''' </summary>
        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDSectionCounts)
        End Function

        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDSectionCounts)
        End Function

#End Region

    End Class
End Namespace
