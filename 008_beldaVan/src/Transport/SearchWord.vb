' Holds one search-word record of six fields and moves it between this object, an ADO.NET DataSet
' table and PropertyBag editors. Each property setter reports the change through PropertyChange,
' drops it if cancel comes back True, and otherwise marks the record dirty and re-runs Validate.
' The DataSet methods share the table layout built by CreateDataset. The bag methods share the
' layouts built by CreatePropertyBag and CreatePreviewBag, whose titles, categories and
' descriptions are read from the Properties entries that LoadProperties registers. IConvertible
' exposes the record as its ID number, except ToDateTime.
Option Strict Off
Option Explicit On



Imports beldaVan.Transport
Imports beldaVan.Core.Support

Namespace Transport
    ''' <summary>
    ''' Serializable, and written to XML as a "SearchWord" element with each field as an attribute;
    ''' ID is excluded from XML so the value appears only once, under IDSearchWord.
    ''' </summary>
    <System.Xml.Serialization.XmlRoot("SearchWord")> <Serializable()> Public Class SearchWord
        Inherits Base
		Implements IConvertible

#Region " Class Member Declarations "
        ''' <summary>
        ''' Backing field shared by ID and IDSearchWord; it also drives Equals, ToString and every
        ''' IConvertible conversion except ToDateTime.
        ''' </summary>
        Private _IDSearchWord As Int32 = 0
        Private _CreatedDate As Date = #1/1/1970#
        ''' <summary>
        ''' Starts as an empty string. Because VB string equality treats Nothing and "" as equal,
        ''' setting Word to Nothing on a fresh record counts as no change.
        ''' </summary>
        Private _Word As String = ""
        Private _Strength As Int32 = 0
        Private _Release As Int32 = 0
        ''' <summary>
        ''' Takes the clock time when the instance is created, so two new records rarely share this
        ''' value.
        ''' </summary>
        Private _LastUpdated As Date = Now
#End Region

#Region "Base Overrides"
        ''' <summary>
        ''' Every record is treated as valid; each setter and constructor still calls this so that a
        ''' stricter rule added here takes effect everywhere.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub
#End Region

#Region " Class Constructors "
        ''' <summary>
        ''' Passes the type name "SearchWord" to Base and leaves every field at its declared initial
        ''' value.
        ''' </summary>
        Public Sub New()
            MyBase.New("SearchWord")

            Validate()
        End Sub

        ''' <summary>
        ''' Same as the parameterless constructor, but first attaches the given cache manager to the
        ''' inherited Cache property.
        ''' </summary>
        Public Sub New(ByRef aCache As Cache.CacheManager)
            MyBase.New("SearchWord")
            Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Writes the fields directly rather than through the setters, so building a record this
        ''' way raises no PropertyChange and does not set _IsDirty.
        ''' </summary>
        Public Sub New(ByVal IDSearchWord As Int32, ByVal CreatedDate As Date, ByVal Word As String, ByVal Strength As Int32, ByVal Release As Int32, ByVal LastUpdated As Date)
            MyBase.New("SearchWord")


            _IDSearchWord = IDSearchWord
            _CreatedDate = CreatedDate
            _Word = Word
            _Strength = Strength
            _Release = Release
            _LastUpdated = LastUpdated
            Validate()
        End Sub
#End Region

#Region " Class Methods "
        ''' <summary>
        ''' Overwrites all six fields at once without change notification or dirty marking.
        ''' FromDataSet uses it to load rows into new instances.
        ''' </summary>
        Public Sub Fill(ByVal IDSearchWord As Int32, ByVal CreatedDate As Date, ByVal Word As String, ByVal Strength As Int32, ByVal Release As Int32, ByVal LastUpdated As Date)
            _IDSearchWord = IDSearchWord
            _CreatedDate = CreatedDate
            _Word = Word
            _Strength = Strength
            _Release = Release
            _LastUpdated = LastUpdated
            Validate()
        End Sub

        ''' <summary>
        ''' Returns only the ID as text, so a record with ID 42 prints as "42" whatever its Word is.
        ''' </summary>
        Public Overloads Overrides Function ToString() As String
            Return _IDSearchWord.ToString
        End Function

        ''' <summary>
        ''' Identity is the ID alone. Two SearchWord objects with ID 7 are equal even when their
        ''' words differ, and an instance of a derived type never equals a plain SearchWord because
        ''' the runtime types must match exactly.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
                Return False
            End If

            Return CType(obj, SearchWord).IDSearchWord = IDSearchWord

        End Function
#End Region

#Region " Class Property Declarations "
        ''' <summary>
        ''' Base-class view of the record key; hidden from property grids and XML. IDSearchWord
        ''' delegates to this setter, so both paths report the change under the name "IDSearchWord".
        ''' </summary>
        <System.ComponentModel.Browsable(False), System.Xml.Serialization.XmlIgnore()> Public Overrides Property ID() As Integer
            Set(ByVal Value As Integer)
                ' The guard skips notification entirely when the value is unchanged, so assigning
                ' the current ID raises nothing and leaves the dirty flag alone.
                If Not Value = _IDSearchWord Then
                    Dim cancel As Boolean
                    ' cancel starts False; the new value is applied only if it is still False
                    ' after PropertyChange returns, which lets a handler veto the change.
                    PropertyChange(Me, "IDSearchWord", Value, _IDSearchWord, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _IDSearchWord = Value
                        Validate()
                    End If
                End If
            End Set
            Get
                Return _IDSearchWord
            End Get
        End Property

        ''' <summary>
        ''' Serialized key of the record; its setter goes through ID so the cancel and dirty logic
        ''' lives in one place.
        ''' </summary>
        <System.ComponentModel.Description("The unique id assigned to the record"), System.Xml.Serialization.XmlAttribute("IDSearchWord")> Public Property IDSearchWord() As Int32
            Set(ByVal Value As Int32)
                ID = Value
            End Set
            Get
                Return _IDSearchWord
            End Get
        End Property

        ''' <summary>
        ''' Follows the same pattern as ID: compare, notify with the old and new values, honour
        ''' cancel, then mark dirty and validate.
        ''' </summary>
        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("CreatedDate")> Public Property CreatedDate() As Date
            Set(ByVal Value As Date)
                If Not Value = _CreatedDate Then
                    Dim cancel As Boolean
                    PropertyChange(Me, "CreatedDate", Value, _CreatedDate, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _CreatedDate = Value
                        Validate()
                    End If
                End If
            End Set
            Get
                Return _CreatedDate
            End Get
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("Word")> Public Property Word() As String
            Set(ByVal Value As String)
                ' Under VB string comparison, changing "" to Nothing or back is seen as equal and
                ' skipped, while any other text difference, including a change of case, raises a
                ' change.
                If Not Value = _Word Then
                    Dim cancel As Boolean
                    PropertyChange(Me, "Word", Value, _Word, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Word = Value
                        Validate()
                    End If
                End If
            End Set
            Get
                Return _Word
            End Get
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("Strength")> Public Property Strength() As Int32
            Set(ByVal Value As Int32)
                ' Same notify, cancel and dirty sequence as the other setters; assigning the
                ' current value is a no-op.
                If Not Value = _Strength Then
                    Dim cancel As Boolean
                    PropertyChange(Me, "Strength", Value, _Strength, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Strength = Value
                        Validate()
                    End If
                End If
            End Set
            Get
                Return _Strength
            End Get
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("Release")> Public Property Release() As Int32
            Set(ByVal Value As Int32)
                If Not Value = _Release Then
                    Dim cancel As Boolean
                    PropertyChange(Me, "Release", Value, _Release, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Release = Value
                        Validate()
                    End If
                End If
            End Set
            Get
                Return _Release
            End Get
        End Property

        ''' <summary>
        ''' Setting this is an ordinary tracked change. Nothing in this class refreshes it
        ''' automatically when other fields change.
        ''' </summary>
        <System.ComponentModel.Description("The last time the record was updated"), System.Xml.Serialization.XmlAttribute("LastUpdated")> Public Property LastUpdated() As Date
            Set(ByVal Value As Date)
                If Not Value = _LastUpdated Then
                    Dim cancel As Boolean
                    PropertyChange(Me, "LastUpdated", Value, _LastUpdated, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If
            End Set
            Get
                Return _LastUpdated
            End Get
        End Property
#End Region

#Region " DataSet Methods "

        ''' <summary>
        ''' Without an array, the result is a one-row table from this instance's fields. With an
        ''' array, it holds one row per element and this instance's own fields are not used. An
        ''' empty array gives an empty table.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objSearchWord() As SearchWord = Nothing) As DataSet
            Try
                Dim newDataSet As DataSet
                Dim objAddress As SearchWord
                Dim newRow As DataRow

                If CreateDataset(newDataSet) Then

                    ' A missing optional argument leaves objSearchWord Nothing, which selects the
                    ' single-record path.
                    If objSearchWord Is Nothing Then
                        newRow = newDataSet.Tables("SearchWord").NewRow
                        newRow("IDSearchWord") = _IDSearchWord
                        newRow("CreatedDate") = _CreatedDate
                        newRow("Word") = _Word
                        newRow("Strength") = _Strength
                        newRow("Release") = _Release
                        newRow("LastUpdated") = _LastUpdated
                        newDataSet.Tables("SearchWord").Rows.Add(newRow)
                    Else
                        ' IDSearchWord is the table's primary key, so two elements with the same
                        ' ID make Rows.Add throw, and the exception goes to the Catch block. A
                        ' Nothing element fails the same way.
                        For Each objAddress In objSearchWord
                            newRow = newDataSet.Tables("SearchWord").NewRow
                            newRow("IDSearchWord") = objAddress.ID
                            newRow("CreatedDate") = objAddress.CreatedDate
                            newRow("Word") = objAddress.Word
                            newRow("Strength") = objAddress.Strength
                            newRow("Release") = objAddress.Release
                            newRow("LastUpdated") = objAddress.LastUpdated
                            newDataSet.Tables("SearchWord").Rows.Add(newRow)
                        Next
                    End If

                    Return newDataSet
                End If
            Catch ex As Exception
                ' With ThrowErrors set, the error goes to RaiseError; otherwise it is published
                ' through the Exception Management Application Block. Either way the code then
                ' falls through to return Nothing.
                If ThrowErrors Then RaiseError(Me, ex) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End Try
            ' Reached after an exception, or when CreateDataset reports failure.
            Return Nothing
        End Function

        ''' <summary>
        ''' Reads the table at TableIndex. To get the array form, the caller must pass a non-Nothing
        ''' array variable, even an empty one; a Nothing variable makes the method load the first
        ''' row into this instance instead.
        ''' </summary>
        Public Function FromDataSet(ByRef dsSearchWord As DataSet, Optional ByRef objSearchWord() As SearchWord = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean

            ' A missing DataSet returns False at once, without touching this instance or the
            ' array.
            If dsSearchWord Is Nothing Then
                Return False
            Else
                Dim retValue As Boolean = True
                Try

                    Dim Index As Int32
                    Dim drvCurrent As DataRowView
                    Dim dvSearchWord As DataView
                    dvSearchWord = New DataView(dsSearchWord.Tables(TableIndex))
                    If dvSearchWord.Count > 0 Then
                        Index = 0
                        ' Single-record path: only row 0 is read, and any further rows are
                        ' ignored.
                        If objSearchWord Is Nothing Then
                            drvCurrent = dvSearchWord(0)
                            ' The fields are written directly, so loading raises no PropertyChange
                            ' and does not set _IsDirty. Under Option Strict Off each cell is
                            ' converted at run time, and a DBNull or other unconvertible value
                            ' throws into the Catch block, leaving the fields assigned before it
                            ' changed.
                            _IDSearchWord = drvCurrent("IDSearchWord")
                            _CreatedDate = drvCurrent("CreatedDate")
                            _Word = drvCurrent("Word")
                            _Strength = drvCurrent("Strength")
                            _Release = drvCurrent("Release")
                            _LastUpdated = drvCurrent("LastUpdated")
                        Else
                            ' Resizes the caller's array to the row count, discarding its old
                            ' contents; for 3 rows it becomes indices 0 to 2, each filled with a
                            ' new SearchWord through Fill.
                            ReDim objSearchWord(dvSearchWord.Count - 1)
                            For Each drvCurrent In dvSearchWord
                                objSearchWord(Index) = New SearchWord
                                objSearchWord(Index).Fill(drvCurrent("IDSearchWord"), drvCurrent("CreatedDate"), drvCurrent("Word"), drvCurrent("Strength"), drvCurrent("Release"), drvCurrent("LastUpdated"))
                                Index = Index + 1
                            Next
                        End If
                    Else
                        ' An empty table clears the caller's array variable as well as returning
                        ' False, so callers can rely on a Nothing array after an empty read.
                        objSearchWord = Nothing
                        Return False
                    End If
                Catch ex As Exception
                    ' Errors are reported the same way as in ToDataSet. Array slots already filled
                    ' stay in the caller's array, but the result is False.
                    If ThrowErrors Then RaiseError(Me, ex) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                    Return False
                End Try
                Return retValue
            End If
        End Function

        ''' <summary>
        ''' Builds a new DataSet with one "SearchWord" table whose column names and types match the
        ''' names ToDataSet writes and FromDataSet reads. The new set is returned through the ByRef
        ''' argument, and the Boolean only reports success.
        ''' </summary>
        Public Function CreateDataset(ByRef dsSearchWord As DataSet) As Boolean
            Dim retValue As Boolean = True
            Try
                Dim dcCol As DataColumn
                Dim dtTable As DataTable
                dsSearchWord = New DataSet

                ' The table name must stay "SearchWord", because ToDataSet looks the table up by
                ' this name.
                dtTable = dsSearchWord.Tables.Add("SearchWord")
                dcCol = dtTable.Columns.Add("IDSearchWord", Type.GetType("System.Int32"))
                dtTable.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
                dtTable.Columns.Add("Word", Type.GetType("System.String"))
                dtTable.Columns.Add("Strength", Type.GetType("System.Int32"))
                dtTable.Columns.Add("Release", Type.GetType("System.Int32"))
                dtTable.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
                ' The primary key makes IDSearchWord unique within the table; a duplicate ID is
                ' rejected when its row is added.
                dtTable.PrimaryKey = New DataColumn() {dcCol}
            Catch ex As Exception
                ' On failure the ByRef argument may hold a partly built DataSet, and the False
                ' result tells ToDataSet to skip filling it.
                If ThrowErrors Then RaiseError(Me, ex) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                retValue = False
            End Try
            Return retValue

        End Function

#End Region

#Region " PropertyBag Methods "
        ''' <summary>
        ''' Passing the function name as the ByRef argument stores the new bag directly in this
        ''' function's return value, so after the values are set the bag is returned without an
        ''' explicit Return.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objSearchWord As SearchWord = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                ' A failed layout build gives Nothing here, and Nothing is returned without
                ' filling any values.
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If

                ' Without an object, the bag mirrors this instance's fields. With one, it reads
                ' the given record through its public properties.
                If objSearchWord Is Nothing Then
                    ToPropertyBag.Properties("IDSearchWord").InitializeValues(_IDSearchWord)
                    ToPropertyBag.Properties("CreatedDate").InitializeValues(_CreatedDate)
                    ToPropertyBag.Properties("Word").InitializeValues(_Word)
                    ToPropertyBag.Properties("Strength").InitializeValues(_Strength)
                    ToPropertyBag.Properties("Release").InitializeValues(_Release)
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                Else
                    ToPropertyBag.Properties("IDSearchWord").InitializeValues(objSearchWord.IDSearchWord)
                    ToPropertyBag.Properties("CreatedDate").InitializeValues(objSearchWord.CreatedDate)
                    ToPropertyBag.Properties("Word").InitializeValues(objSearchWord.Word)
                    ToPropertyBag.Properties("Strength").InitializeValues(objSearchWord.Strength)
                    ToPropertyBag.Properties("Release").InitializeValues(objSearchWord.Release)
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(objSearchWord.LastUpdated)
                End If
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Fills a bag from one row of the table at TableIndex. If RowIndex is past the last row,
        ''' the bag still comes back with its layout but no values; for example, a 2-row table with
        ''' RowIndex 2 fails the Count check.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsSearchWord As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            If dsSearchWord Is Nothing Then
                ' With no DataSet, the bag always uses the default layout, so the DefaultProperty
                ' and DisplayProperty arguments are not applied and DefaultProperty becomes
                ' "IDSearchWord".
                Return CreatePropertyBag(ToPropertyBag, Nothing, Nothing)
            Else
                Dim retValue As Boolean = True
                Dim drvCurrent As DataRowView
                Try
                    If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
                        Return Nothing
                    End If

                    Dim dvSearchWord As DataView = New DataView(dsSearchWord.Tables(TableIndex))
                    ' Count must exceed RowIndex because rows are indexed from zero; with 3 rows,
                    ' indexes 0 to 2 are accepted.
                    If dvSearchWord.Count > RowIndex Then
                        drvCurrent = dvSearchWord(RowIndex)

                        ' Cells go in as their raw column values, so a DBNull cell reaches
                        ' InitializeValues unchanged rather than being converted first.
                        ToPropertyBag.Properties("IDSearchWord").InitializeValues(drvCurrent("IDSearchWord"))
                        ToPropertyBag.Properties("CreatedDate").InitializeValues(drvCurrent("CreatedDate"))
                        ToPropertyBag.Properties("Word").InitializeValues(drvCurrent("Word"))
                        ToPropertyBag.Properties("Strength").InitializeValues(drvCurrent("Strength"))
                        ToPropertyBag.Properties("Release").InitializeValues(drvCurrent("Release"))
                        ToPropertyBag.Properties("LastUpdated").InitializeValues(drvCurrent("LastUpdated"))
                    End If
                Catch ex As Exception
                    If ThrowErrors Then RaiseError(Me, ex) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                    Return Nothing
                End Try
            End If
        End Function

        ''' <summary>
        ''' Same row selection as the DataSet form of ToPropertyBag, but it builds the read-only
        ''' preview layout from CreatePreviewBag, which uses a different spec for Word.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsSearchWord As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            If dsSearchWord Is Nothing Then
                ' With no data set, this returns the read-only preview layout without values.
                ' DefaultProperty and DisplayProperty are ignored here.
                Return CreatePreviewBag(ToPreviewBag, True, Nothing, Nothing)
            Else
                Dim retValue As Boolean = True
                Dim drvCurrent As DataRowView

                Try
                    If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
                        Return Nothing
                    End If

                    Dim dvSearchWord As DataView = New DataView(dsSearchWord.Tables(TableIndex))
                    ' A RowIndex past the end returns the read-only layout with no values, rather
                    ' than Nothing.
                    If dvSearchWord.Count > RowIndex Then
                        drvCurrent = dvSearchWord(RowIndex)


                        ToPreviewBag.Properties("IDSearchWord").InitializeValues(drvCurrent("IDSearchWord"))
                        ToPreviewBag.Properties("CreatedDate").InitializeValues(drvCurrent("CreatedDate"))
                        ToPreviewBag.Properties("Word").InitializeValues(drvCurrent("Word"))
                        ToPreviewBag.Properties("Strength").InitializeValues(drvCurrent("Strength"))
                        ToPreviewBag.Properties("Release").InitializeValues(drvCurrent("Release"))
                        ToPreviewBag.Properties("LastUpdated").InitializeValues(drvCurrent("LastUpdated"))
                    End If
                Catch ex As Exception
                    If ThrowErrors Then RaiseError(Me, ex) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                    Return Nothing
                End Try
            End If
        End Function

        ''' <summary>
        ''' Returns a Hashtable with one entry per row, whose key is that row's preview bag. The
        ''' value is taken from aHash when aHash has an entry under the row's ID as a string, and
        ''' otherwise is the raw ID. For example, ID 7 with aHash containing "7" stores that entry's
        ''' value; without it, 7 is stored.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsSearchWord As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            Dim retValue As New Hashtable
            ' A missing DataSet gives an empty table rather than Nothing, so callers can loop over
            ' the result directly.
            If dsSearchWord Is Nothing Then
                Return retValue
            Else
                Try
                    Dim objPropertyBag As PropertyBag
                    Dim dvSearchWord As DataView = New DataView(dsSearchWord.Tables(TableIndex))
                    Dim drvCurrent As DataRowView
                    For Each drvCurrent In dvSearchWord

                        ' A new bag is built for every row so that no two entries share a bag. If
                        ' building one fails, the whole result becomes Nothing and the bags
                        ' already made are dropped.
                        If CreatePreviewBag(objPropertyBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
                            Return Nothing
                        End If

                        objPropertyBag.Properties("IDSearchWord").InitializeValues(drvCurrent("IDSearchWord"))
                        objPropertyBag.Properties("CreatedDate").InitializeValues(drvCurrent("CreatedDate"))
                        objPropertyBag.Properties("Word").InitializeValues(drvCurrent("Word"))
                        objPropertyBag.Properties("Strength").InitializeValues(drvCurrent("Strength"))
                        objPropertyBag.Properties("Release").InitializeValues(drvCurrent("Release"))
                        objPropertyBag.Properties("LastUpdated").InitializeValues(drvCurrent("LastUpdated"))

                        ' aHash is keyed by the ID converted with CStr, so its keys must be
                        ' decimal text such as "7", not boxed integers.
                        If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drvCurrent("IDSearchWord"))) Then
                            retValue.Add(objPropertyBag, aHash(CStr(drvCurrent("IDSearchWord"))).value)
                        Else
                            retValue.Add(objPropertyBag, drvCurrent("IDSearchWord"))
                        End If

                    Next
                Catch ex As Exception
                    If ThrowErrors Then RaiseError(Me, ex) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                    ' Unlike a layout failure, an exception here returns a new empty Hashtable, so
                    ' callers see an empty table for errors and Nothing only for a failed layout.
                    Return New Hashtable
                End Try
            End If

            Return retValue
        End Function

        ''' <summary>
        ''' Copies bag values either into this instance or into the given record. With
        ''' CreateIfNothing True and no record passed, a new SearchWord is created and handed back
        ''' through the ByRef argument, and this instance is left unchanged.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbSearchWord As PropertyBag, Optional ByRef objSearchWord As SearchWord = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean

            If pbSearchWord Is Nothing Then
                Return False
            Else
                Dim retValue As Boolean = True
                Try
                    ' Uses And, not AndAlso, so both conditions are always evaluated; neither has
                    ' side effects, so the result is the same.
                    If CreateIfNothing And objSearchWord Is Nothing Then
                        objSearchWord = New SearchWord
                    End If
                    ' This path writes the fields directly, with no PropertyChange, cancel check
                    ' or dirty marking, in contrast to the target-object path below.
                    If objSearchWord Is Nothing Then
                        _IDSearchWord = pbSearchWord.Properties("IDSearchWord").Value
                        _CreatedDate = pbSearchWord.Properties("CreatedDate").Value
                        _Word = pbSearchWord.Properties("Word").Value
                        _Strength = pbSearchWord.Properties("Strength").Value
                        _Release = pbSearchWord.Properties("Release").Value
                        _LastUpdated = pbSearchWord.Properties("LastUpdated").Value
                    Else
                        ' Goes through the public setters, so each value that differs from the
                        ' target's current value raises PropertyChange, can be cancelled, and
                        ' marks the target dirty. An unchanged value is skipped.
                        objSearchWord.IDSearchWord = pbSearchWord.Properties("IDSearchWord").Value
                        objSearchWord.CreatedDate = pbSearchWord.Properties("CreatedDate").Value
                        objSearchWord.Word = pbSearchWord.Properties("Word").Value
                        objSearchWord.Strength = pbSearchWord.Properties("Strength").Value
                        objSearchWord.Release = pbSearchWord.Properties("Release").Value
                        objSearchWord.LastUpdated = pbSearchWord.Properties("LastUpdated").Value
                    End If
                Catch ex As Exception
                    ' Bag values convert at run time under Option Strict Off, and a value of the
                    ' wrong type throws into this block. Fields or properties assigned before the
                    ' failure keep their new values, and the result is False.
                    If ThrowErrors Then RaiseError(Me, ex) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                    Return False
                End Try
                Return retValue
            End If
        End Function

        ''' <summary>
        ''' Builds the editable layout with one spec per field, added in the order the properties
        ''' are listed. Titles, categories and descriptions come from the Properties entries, so
        ''' each name here must match a key registered in LoadProperties. The bag is both stored in
        ''' pbBag and returned.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Try

                pbBag = New PropertyBag
                Dim psSpec As PropertySpec
                psSpec = New PropertySpec("IDSearchWord", Properties("IDSearchWord").Title, GetType(System.Int32), Properties("IDSearchWord").Category, Properties("IDSearchWord").Description)
                ' The ID is always shown read-only in editors, whatever the caller asks for.
                psSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                ' When no default is given, editors focus on IDSearchWord; DisplayProperty is
                ' copied as given, Nothing included.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDSearchWord"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(System.DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(psSpec)

                ' Word alone uses PropertyTextSpec, which takes two more arguments after the
                ' description than the plain PropertySpec used for the other fields.
                psSpec = New PropertyTextSpec("Word", Properties("Word").Title, GetType(System.String), Properties("Word").Category, Properties("Word").Description, "", 50)
                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("Strength", Properties("Strength").Title, GetType(System.Int32), Properties("Strength").Category, Properties("Strength").Description)
                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(psSpec)

            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                ' Clears the ByRef bag too, so the caller's variable and the return value both
                ' show the failure as Nothing.
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Mirrors CreatePropertyBag in field order and defaults, but gives Word a PropertyRoleSpec
        ''' and sets the whole bag's read-only flag from IsReadOnly, which defaults to True.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Try
                pbBag = New PropertyBag
                Dim psSpec As PropertySpec
                psSpec = New PropertySpec("IDSearchWord", Properties("IDSearchWord").Title, GetType(System.Int32), Properties("IDSearchWord").Category, Properties("IDSearchWord").Description)
                psSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDSearchWord"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(System.DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(psSpec)

                ' The Word spec here is PropertyRoleSpec with a final True argument, instead of
                ' the text spec used in the editable layout.
                psSpec = New PropertyRoleSpec("Word", Properties("Word").Title, GetType(System.String), Properties("Word").Category, Properties("Word").Description, True)
                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("Strength", Properties("Strength").Title, GetType(System.Int32), Properties("Strength").Category, Properties("Strength").Description)
                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(psSpec)
                ' Set after all specs are added, so it applies to the finished bag. The ID spec
                ' stays read-only even when IsReadOnly is False.
                pbBag.IsReadOnly = IsReadOnly
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                pbBag = Nothing
            End Try
            Return pbBag
        End Function
#End Region

        ''' <summary>
        ''' Registers one PropertyDefinition per field under the same names that the bag builders
        ''' look up for their titles, categories and descriptions; adding a field means adding its
        ''' key here as well.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Properties.Add("IDSearchWord", New PropertyDefinition("IDSearchWord"))
            Properties.Add("CreatedDate", New PropertyDefinition("CreatedDate"))
            Properties.Add("Word", New PropertyDefinition("Word"))
            Properties.Add("Strength", New PropertyDefinition("Strength"))
            Properties.Add("Release", New PropertyDefinition("Release"))
            Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated"))
        End Sub

        ''' <summary>
        ''' Reports Object, so general converters treat the record as a custom object and call the
        ''' members below.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
          Return System.TypeCode.Object
        End Function

        ''' <summary>
        ''' True only for a positive ID, so 0 and negative IDs both convert to False.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
          If _IDSearchWord > 0 Then Return True Else Return False
        End Function

        ''' <summary>
        ''' Narrowing conversions of the ID throw OverflowException when it falls outside the target
        ''' range; an ID of 300 fails here because Byte holds 0 to 255.
        ''' </summary>
        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
          Return System.Convert.ToByte(_IDSearchWord)
        End Function

        ''' <summary>
        ''' Treats the ID as a UTF-16 code, so ID 65 gives "A", and a negative ID overflows.
        ''' </summary>
        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
          Return System.Convert.ToChar(_IDSearchWord)
        End Function

        ''' <summary>
        ''' The one conversion not based on the ID: it returns the LastUpdated value and ignores the
        ''' provider.
        ''' </summary>
        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime
          Return _LastUpdated
        End Function

        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
          Return System.Convert.ToDecimal(_IDSearchWord)
        End Function

        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
          Return System.Convert.ToDouble(_IDSearchWord)
        End Function

        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
          Return System.Convert.ToInt16(_IDSearchWord)
        End Function

        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
          Return _IDSearchWord
        End Function

        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
          Return System.Convert.ToInt64(_IDSearchWord)
        End Function

        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
          Return System.Convert.ToSByte(_IDSearchWord)
        End Function

        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
          Return System.Convert.ToSingle(_IDSearchWord)
        End Function

        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
          Return System.Convert.ToString(_IDSearchWord)
        End Function

        ''' <summary>
        ''' Converts the ID to the requested type with Convert.ChangeType. For example, asking for
        ''' String with ID 42 gives "42", and a type that Int32 cannot convert to throws
        ''' InvalidCastException.
        ''' </summary>
        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
          Return System.Convert.ChangeType(_IDSearchWord, conversionType)
        End Function

        ''' <summary>
        ''' The unsigned conversions throw OverflowException for any negative ID, and ToUInt16 also
        ''' throws for IDs above 65535.
        ''' </summary>
        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
          Return System.Convert.ToUInt16(_IDSearchWord)
        End Function

        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
          Return System.Convert.ToUInt32(_IDSearchWord)
        End Function

        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
          Return System.Convert.ToUInt64(_IDSearchWord)
        End Function
      End Class
End Namespace
