' Defines the WorkStep record, an eleven-field entity that moves between four forms: its own typed
' fields, an XML-serializable object, a one-table DataSet, and PropertyBag editors built for
' display or editing. Constructors and Fill load the fields directly. The property setters send
' each edit through the inherited PropertyChange hook, which can cancel it, and then mark the
' object dirty. CreateDataset, CreatePropertyBag and CreatePreviewBag build the empty shapes that
' the To/From methods fill, so column and spec names must stay in step with the field names listed
' in LoadProperties. The IConvertible members mostly expose IDWorkStep, so the record can be
' treated as its numeric key.
#Region " Imports "

Imports System
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports beldaVan.Core.Support

#End Region

Namespace Transport

    ''' <summary>
    ''' The XmlRoot and XmlAttribute attributes make each field serialize as an attribute of a
    ''' single WorkStep element, while ID is excluded so the key appears only once, as IDWorkStep.
    ''' </summary>
    <Serializable()> <XmlRoot("WorkStep")> Public Class WorkStep

        Inherits Base
        Implements IConvertible

        ''' <summary>
        ''' Record key. Equals, ToString, ToBoolean and most IConvertible conversions read it, and a
        ''' value of 0 means a new or unloaded record.
        ''' </summary>
        Private _IDWorkStep As Integer = 0
        Private _WorkListID As Integer = 0
        Private _WorkType As Integer = 0
        Private _WorkItemID As Integer = 0
        Private _iNotes As String = ""
        Private _eNotes As String = ""
        Private _Release As Integer = 0
        ''' <summary>
        ''' Initialized with Now when the instance is created, so a WorkStep that is never filled
        ''' still reports its construction time as LastUpdated and through ToDateTime.
        ''' </summary>
        Private _LastUpdated As Date = Now
        Private _IsChecked As Integer = 0
        ''' <summary>
        ''' An unset completion date holds the literal #1/1/1970#, not Date's own minimum, and
        ''' CreateDataset, ToDataSet and the bags carry that value through unchanged.
        ''' </summary>
        Private _CompleteDate As Date = #1/1/1970#
        Private _CompleteUsersID As Integer = 0


#Region " Public Members "


        ''' <summary>
        ''' No field is checked here: every call marks the instance valid, so each constructor, Fill
        ''' and each accepted property change leaves _Valid True.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub


#Region " Constructors "


        ''' <summary>
        ''' Passes the type name to the base class and leaves every field at its declared default.
        ''' </summary>
        Public Sub New()
            MyBase.New("WorkStep")
            Validate()
        End Sub
        ''' <summary>
        ''' Same as the parameterless form, but it also hands the base class a cache manager through
        ''' the inherited Cache member. The other two constructors leave Cache unset.
        ''' </summary>
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("WorkStep")
            Cache = aCache
            Validate()
        End Sub
        ''' <summary>
        ''' Assigns all eleven fields straight to their backing stores, so no PropertyChange is
        ''' raised, no edit can be cancelled and _IsDirty is left alone.
        ''' </summary>
        Public Sub New( _
                    ByVal IDWorkStep As Integer _
                    , ByVal WorkListID As Integer _
                    , ByVal WorkType As Integer _
                    , ByVal WorkItemID As Integer _
                    , ByVal iNotes As String _
                    , ByVal eNotes As String _
                    , ByVal Release As Integer _
                    , ByVal LastUpdated As Date _
                    , ByVal IsChecked As Integer _
                    , ByVal CompleteDate As Date _
                    , ByVal CompleteUsersID As Integer _
                    )
            MyBase.New("WorkStep")
            _IDWorkStep = IDWorkStep
            _WorkListID = WorkListID
            _WorkType = WorkType
            _WorkItemID = WorkItemID
            _iNotes = iNotes
            _eNotes = eNotes
            _Release = Release
            _LastUpdated = LastUpdated
            _IsChecked = IsChecked
            _CompleteDate = CompleteDate
            _CompleteUsersID = CompleteUsersID
            Validate()
        End Sub


#End Region

#Region " Methods "
        ''' <summary>
        ''' Reloads every field in one call with the same direct assignment as the full constructor.
        ''' FromDataSet uses it to build each array element, so loading rows never raises change
        ''' events or marks the records dirty.
        ''' </summary>
        Public Sub Fill( _
                    ByVal IDWorkStep As Integer _
                    , ByVal WorkListID As Integer _
                    , ByVal WorkType As Integer _
                    , ByVal WorkItemID As Integer _
                    , ByVal iNotes As String _
                    , ByVal eNotes As String _
                    , ByVal Release As Integer _
                    , ByVal LastUpdated As Date _
                    , ByVal IsChecked As Integer _
                    , ByVal CompleteDate As Date _
                    , ByVal CompleteUsersID As Integer _
                    )
            _IDWorkStep = IDWorkStep
            _WorkListID = WorkListID
            _WorkType = WorkType
            _WorkItemID = WorkItemID
            _iNotes = iNotes
            _eNotes = eNotes
            _Release = Release
            _LastUpdated = LastUpdated
            _IsChecked = IsChecked
            _CompleteDate = CompleteDate
            _CompleteUsersID = CompleteUsersID
            Validate()
        End Sub
        ''' <summary>
        ''' Shadows the inherited parameterless ToString with the key alone, for example "42" for
        ''' IDWorkStep 42. The IFormatProvider overload further down gives the same text.
        ''' </summary>
        Overloads Function ToString() As String
            Return _IDWorkStep.ToString
        End Function
        ''' <summary>
        ''' Two WorkSteps are equal when their runtime types match exactly and their keys match,
        ''' whatever their other fields hold. A subclass instance is never equal to a plain WorkStep
        ''' with the same key.
        ''' </summary>
        Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Me.GetType IsNot obj.GetType Then Return False
            Return DirectCast(obj, WorkStep).IDWorkStep = IDWorkStep
        End Function


#End Region

#End Region

#Region " Properties "
        ''' <summary>
        ''' The inherited key property. It is hidden from XML and from property grids, and
        ''' IDWorkStep forwards to it, so both names share one change path and one event name.
        ''' </summary>
        <XmlIgnore(), Browsable(False)> Public Overrides Property ID() As Integer
            Get
                Return _IDWorkStep
            End Get
            Set(ByVal Value As Integer)
                ' Assigning the current value returns early, so no event fires and the object does
                ' not become dirty.
                If Value = _IDWorkStep Then Exit Property
                Dim bCancel As Boolean = False
                ' Sends the new and old values to the change hook with a ByRef cancel flag. A
                ' handler that sets it leaves the field untouched and _IsDirty unchanged.
                PropertyChange(Me, "IDWorkStep", Value, _IDWorkStep, bCancel)
                If bCancel Then Exit Property
                ' The dirty flag is set before the assignment and before Validate. Every accepted
                ' change, key changes included, marks the record for saving.
                _IsDirty = True
                _IDWorkStep = Value
                Validate()
            End Set
        End Property

        ''' <summary>
        ''' This is the serialized and browsable face of the key. Its setter goes through ID, so a
        ''' change made through either name raises "IDWorkStep" exactly once.
        ''' </summary>
        <Description("The unique id assigned to the record"), XmlAttribute("IDWorkStep")> _
        Public Property IDWorkStep() As Integer
            Get
                Return _IDWorkStep
            End Get
            Set(ByVal Value As Integer)
                ID = Value
            End Set
        End Property
        ''' <summary>
        ''' Follows the same guard, cancel, dirty, assign and validate sequence as ID. The remaining
        ''' property setters repeat it with their own field and event name.
        ''' </summary>
        <XmlAttribute("WorkListID"), Description("")> _
        Public Property WorkListID() As Integer
            Get
                Return _WorkListID
            End Get
            Set(ByVal Value As Integer)
                If Value = _WorkListID Then Exit Property
                Dim bCancel As Boolean = False
                PropertyChange(Me, "WorkListID", Value, _WorkListID, bCancel)
                If bCancel Then Exit Property
                _IsDirty = True
                _WorkListID = Value
                Validate()
            End Set
        End Property

        <XmlAttribute("WorkType"), Description("")> _
        Public Property WorkType() As Integer
            Get
                Return _WorkType
            End Get
            Set(ByVal Value As Integer)
                If Value = _WorkType Then Exit Property
                Dim bCancel As Boolean = False
                PropertyChange(Me, "WorkType", Value, _WorkType, bCancel)
                If bCancel Then Exit Property
                _IsDirty = True
                _WorkType = Value
                Validate()
            End Set
        End Property

        <XmlAttribute("WorkItemID"), Description("")> _
        Public Property WorkItemID() As Integer
            Get
                Return _WorkItemID
            End Get
            Set(ByVal Value As Integer)
                If Value = _WorkItemID Then Exit Property
                Dim bCancel As Boolean = False
                PropertyChange(Me, "WorkItemID", Value, _WorkItemID, bCancel)
                If bCancel Then Exit Property
                _IsDirty = True
                _WorkItemID = Value
                Validate()
            End Set
        End Property

        ''' <summary>
        ''' VB string "=" treats Nothing and "" as equal, so assigning Nothing while the field holds
        ''' "" exits early and the stored value stays "".
        ''' </summary>
        <XmlAttribute("iNotes"), Description("")> _
        Public Property iNotes() As String
            Get
                Return _iNotes
            End Get
            Set(ByVal Value As String)
                If Value = _iNotes Then Exit Property
                Dim bCancel As Boolean = False
                PropertyChange(Me, "iNotes", Value, _iNotes, bCancel)
                If bCancel Then Exit Property
                _IsDirty = True
                _iNotes = Value
                Validate()
            End Set
        End Property

        <XmlAttribute("eNotes"), Description("")> _
        Public Property eNotes() As String
            Get
                Return _eNotes
            End Get
            Set(ByVal Value As String)
                If Value = _eNotes Then Exit Property
                Dim bCancel As Boolean = False
                PropertyChange(Me, "eNotes", Value, _eNotes, bCancel)
                If bCancel Then Exit Property
                _IsDirty = True
                _eNotes = Value
                Validate()
            End Set
        End Property

        <XmlAttribute("Release"), Description("")> _
        Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                If Value = _Release Then Exit Property
                Dim bCancel As Boolean = False
                PropertyChange(Me, "Release", Value, _Release, bCancel)
                If bCancel Then Exit Property
                _IsDirty = True
                _Release = Value
                Validate()
            End Set
        End Property

        ''' <summary>
        ''' Compared as full Date values, so a value that differs from the stored one in any part of
        ''' the date or time counts as a change and raises the event.
        ''' </summary>
        <XmlAttribute("LastUpdated"), Description("The last time the record was updated")> _
        Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
                If Value = _LastUpdated Then Exit Property
                Dim bCancel As Boolean = False
                PropertyChange(Me, "LastUpdated", Value, _LastUpdated, bCancel)
                If bCancel Then Exit Property
                _IsDirty = True
                _LastUpdated = Value
                Validate()
            End Set
        End Property

        ''' <summary>
        ''' Stored as an Integer, not a Boolean. No range is enforced, and ToBoolean looks at the
        ''' key, not this field.
        ''' </summary>
        <XmlAttribute("IsChecked"), Description("")> _
        Public Property IsChecked() As Integer
            Get
                Return _IsChecked
            End Get
            Set(ByVal Value As Integer)
                If Value = _IsChecked Then Exit Property
                Dim bCancel As Boolean = False
                PropertyChange(Me, "IsChecked", Value, _IsChecked, bCancel)
                If bCancel Then Exit Property
                _IsDirty = True
                _IsChecked = Value
                Validate()
            End Set
        End Property

        ''' <summary>
        ''' Setting the sentinel #1/1/1970# again on a fresh object is a no-op, because it matches
        ''' the default.
        ''' </summary>
        <XmlAttribute("CompleteDate"), Description("")> _
        Public Property CompleteDate() As Date
            Get
                Return _CompleteDate
            End Get
            Set(ByVal Value As Date)
                If Value = _CompleteDate Then Exit Property
                Dim bCancel As Boolean = False
                PropertyChange(Me, "CompleteDate", Value, _CompleteDate, bCancel)
                If bCancel Then Exit Property
                _IsDirty = True
                _CompleteDate = Value
                Validate()
            End Set
        End Property

        ''' <summary>
        ''' In both bag layouts this field is described by a PropertyUserSpec, not a plain
        ''' PropertySpec.
        ''' </summary>
        <XmlAttribute("CompleteUsersID"), Description("")> _
        Public Property CompleteUsersID() As Integer
            Get
                Return _CompleteUsersID
            End Get
            Set(ByVal Value As Integer)
                If Value = _CompleteUsersID Then Exit Property
                Dim bCancel As Boolean = False
                PropertyChange(Me, "CompleteUsersID", Value, _CompleteUsersID, bCancel)
                If bCancel Then Exit Property
                _IsDirty = True
                _CompleteUsersID = Value
                Validate()
            End Set
        End Property

#End Region

#Region " Dataset Functions "
        ''' <summary>
        ''' Without an array it writes this instance as one row. With an array it writes one row per
        ''' element, read through the public properties, and the instance's own fields are ignored.
        ''' An empty array produces a table with no rows.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objWorkStep() As WorkStep = Nothing) As System.Data.DataSet
            Dim objQS As WorkStep
            Dim dr, newrow As System.Data.DataRow
            Try
                Dim myDataset As System.Data.DataSet
                ' CreateDataset replaces the local through ByRef. If it reports failure, the
                ' method skips straight to returning Nothing.
                If CreateDataset(myDataset) Then
                    If objWorkStep Is Nothing Then
                        dr = myDataset.Tables("WorkStep").NewRow()
                        dr.Item("IDWorkStep") = _IDWorkStep
                        dr.Item("WorkListID") = _WorkListID
                        dr.Item("WorkType") = _WorkType
                        dr.Item("WorkItemID") = _WorkItemID
                        dr.Item("iNotes") = _iNotes
                        dr.Item("eNotes") = _eNotes
                        dr.Item("Release") = _Release
                        dr.Item("LastUpdated") = _LastUpdated
                        dr.Item("IsChecked") = _IsChecked
                        dr.Item("CompleteDate") = _CompleteDate
                        dr.Item("CompleteUsersID") = _CompleteUsersID
                        ' IDWorkStep is the table's primary key, so adding a second row with the
                        ' same key raises a constraint exception. In the array branch, two
                        ' elements both holding ID 7 end in the Catch block and a Nothing result.
                        myDataset.Tables("WorkStep").Rows.Add(dr)
                    Else
                        For Each objQS In objWorkStep
                            newrow = myDataset.Tables("WorkStep").NewRow()
                            newrow.Item("IDWorkStep") = objQS.ID
                            newrow.Item("WorkListID") = objQS.WorkListID
                            newrow.Item("WorkType") = objQS.WorkType
                            newrow.Item("WorkItemID") = objQS.WorkItemID
                            newrow.Item("iNotes") = objQS.iNotes
                            newrow.Item("eNotes") = objQS.eNotes
                            newrow.Item("Release") = objQS.Release
                            newrow.Item("LastUpdated") = objQS.LastUpdated
                            newrow.Item("IsChecked") = objQS.IsChecked
                            newrow.Item("CompleteDate") = objQS.CompleteDate
                            newrow.Item("CompleteUsersID") = objQS.CompleteUsersID
                            myDataset.Tables("WorkStep").Rows.Add(newrow)
                        Next
                    End If
                    Return myDataset
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Loads from the table at TableIndex. With no array it fills this instance from the first
        ''' row only. With an array argument it replaces that array with one new WorkStep per row.
        ''' It returns False for a Nothing dataset, an empty table or any exception.
        ''' </summary>
        Public Function FromDataSet(ByRef dsWorkStep As System.Data.DataSet, Optional ByRef objWorkStep() As WorkStep = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            Dim dr As System.Data.DataRowView
            If (dsWorkStep Is Nothing) Then Return False
            Dim bFillSuccess As Boolean = True
            Try
                ' A DataView with no sort or filter, so rows are read in the table's order and
                ' objdv(0) is the first row.
                Dim objdv As New System.Data.DataView(dsWorkStep.Tables(TableIndex))
                If objdv.Count > 0 Then
                    Dim rowsProcessed As Integer = 0
                    If objWorkStep Is Nothing Then
                        dr = objdv(0)
                        ' The single-row path writes straight to the fields, with no change
                        ' events, dirty flag or Validate call. The Object-to-field conversions are
                        ' implicit, so a cell that cannot convert throws partway through, and the
                        ' fields already assigned keep their new values.
                        _IDWorkStep = dr("IDWorkStep")
                        _WorkListID = dr("WorkListID")
                        _WorkType = dr("WorkType")
                        _WorkItemID = dr("WorkItemID")
                        _iNotes = dr("iNotes")
                        _eNotes = dr("eNotes")
                        _Release = dr("Release")
                        _LastUpdated = dr("LastUpdated")
                        _IsChecked = dr("IsChecked")
                        _CompleteDate = dr("CompleteDate")
                        _CompleteUsersID = dr("CompleteUsersID")
                    Else
                        ' Passing any array, even an empty one, selects this branch. The ReDim
                        ' discards its old contents, and three rows give ReDim(2), which is slots
                        ' 0 to 2 filled in view order.
                        ReDim objWorkStep(objdv.Count - 1)
                        For Each dr In objdv
                            objWorkStep(rowsProcessed) = New WorkStep
                            objWorkStep(rowsProcessed).Fill(dr.Item("IDWorkStep"), dr.Item("WorkListID"), dr.Item("WorkType"), dr.Item("WorkItemID"), dr.Item("iNotes"), dr.Item("eNotes"), dr.Item("Release"), dr.Item("LastUpdated"), dr.Item("IsChecked"), dr.Item("CompleteDate"), dr.Item("CompleteUsersID"))
                            rowsProcessed += 1
                        Next
                    End If
                Else
                    ' An empty table also clears the caller's array through ByRef, so a caller
                    ' that passed an array gets Nothing back alongside False.
                    objWorkStep = Nothing
                    bFillSuccess = False
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                bFillSuccess = False
            End Try
            Return bFillSuccess
        End Function

        ''' <summary>
        ''' Always builds a new DataSet into the ByRef argument. Its single WorkStep table has one
        ''' typed column per field, keyed on IDWorkStep. Every column name here must match the names
        ''' ToDataSet writes and FromDataSet and the bag methods read.
        ''' </summary>
        Public Function CreateDataset(ByRef dsWorkStep As System.Data.DataSet) As Boolean
            Dim bCreateDataset As Boolean = True
            Try
                dsWorkStep = New System.Data.DataSet
                With dsWorkStep.Tables.Add("WorkStep")
                    Dim keyColumn As System.Data.DataColumn
                    ' The column is kept in keyColumn so it can be made the primary key once all
                    ' the columns exist.
                    keyColumn = .Columns.Add("IDWorkStep", Type.GetType("System.Int32"))
                    .Columns.Add("WorkListID", Type.GetType("System.Int32"))
                    .Columns.Add("WorkType", Type.GetType("System.Int32"))
                    .Columns.Add("WorkItemID", Type.GetType("System.Int32"))
                    .Columns.Add("iNotes", Type.GetType("System.String"))
                    .Columns.Add("eNotes", Type.GetType("System.String"))
                    .Columns.Add("Release", Type.GetType("System.Int32"))
                    .Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
                    .Columns.Add("IsChecked", Type.GetType("System.Int32"))
                    .Columns.Add("CompleteDate", Type.GetType("System.DateTime"))
                    .Columns.Add("CompleteUsersID", Type.GetType("System.Int32"))
                    ' Setting the key also makes the column unique, which is why ToDataSet rejects
                    ' duplicate IDs.
                    .PrimaryKey = New System.Data.DataColumn() {keyColumn}

                End With
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                bCreateDataset = False
            End Try
            Return bCreateDataset
        End Function

#End Region

#Region " PropertyBag Functions "
        ''' <summary>
        ''' Builds a full editing bag through CreatePropertyBag and then seeds each spec's value,
        ''' from this instance when objWorkStep is Nothing or else from the given object. Any
        ''' failure yields Nothing.
        ''' </summary>
        Public Function ToPropertyBag( _
                        Optional ByRef objWorkStep As WorkStep = Nothing _
                        , Optional ByVal DefaultProperty As String = Nothing _
                        , Optional ByVal DisplayProperty As String = Nothing _
                    ) As PropertyBag
            Dim pbBag As PropertyBag
            Try
                ' CreatePropertyBag fills pbBag through ByRef and also returns it, so a Nothing
                ' return means the specs could not be built and there is nothing to fill.
                If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                If objWorkStep Is Nothing Then
                    ' Each lookup uses a spec name added in CreatePropertyBag. Renaming a spec
                    ' there without changing it here makes the lookup fail and the method return
                    ' Nothing.
                    pbBag.Properties("IDWorkStep").InitializeValues(_IDWorkStep)
                    pbBag.Properties("WorkListID").InitializeValues(_WorkListID)
                    pbBag.Properties("WorkType").InitializeValues(_WorkType)
                    pbBag.Properties("WorkItemID").InitializeValues(_WorkItemID)
                    pbBag.Properties("iNotes").InitializeValues(_iNotes)
                    pbBag.Properties("eNotes").InitializeValues(_eNotes)
                    pbBag.Properties("Release").InitializeValues(_Release)
                    pbBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                    pbBag.Properties("IsChecked").InitializeValues(_IsChecked)
                    pbBag.Properties("CompleteDate").InitializeValues(_CompleteDate)
                    pbBag.Properties("CompleteUsersID").InitializeValues(_CompleteUsersID)
                Else
                    pbBag.Properties("IDWorkStep").InitializeValues(objWorkStep.IDWorkStep)
                    pbBag.Properties("WorkListID").InitializeValues(objWorkStep.WorkListID)
                    pbBag.Properties("WorkType").InitializeValues(objWorkStep.WorkType)
                    pbBag.Properties("WorkItemID").InitializeValues(objWorkStep.WorkItemID)
                    pbBag.Properties("iNotes").InitializeValues(objWorkStep.iNotes)
                    pbBag.Properties("eNotes").InitializeValues(objWorkStep.eNotes)
                    pbBag.Properties("Release").InitializeValues(objWorkStep.Release)
                    pbBag.Properties("LastUpdated").InitializeValues(objWorkStep.LastUpdated)
                    pbBag.Properties("IsChecked").InitializeValues(objWorkStep.IsChecked)
                    pbBag.Properties("CompleteDate").InitializeValues(objWorkStep.CompleteDate)
                    pbBag.Properties("CompleteUsersID").InitializeValues(objWorkStep.CompleteUsersID)
                End If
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

        ''' <summary>
        ''' Seeds a fresh editing bag from row RowIndex of the table at TableIndex. It reads the
        ''' cells as stored, with no conversion to the field types, and leaves this instance
        ''' untouched.
        ''' </summary>
        Public Function ToPropertyBag( _
                        ByRef dsWorkStep As System.Data.DataSet _
                        , Optional ByVal RowIndex As Integer = 0 _
                        , Optional ByVal TableIndex As Integer = 0 _
                        , Optional ByVal DefaultProperty As String = Nothing _
                        , Optional ByVal DisplayProperty As String = Nothing _
                    ) As PropertyBag
            Dim dr As System.Data.DataRowView
            Dim pbBag As PropertyBag
            ' With no dataset it returns a bag that has specs but no values, built with the
            ' default arguments, so its default property is IDWorkStep whatever DefaultProperty
            ' was passed.
            If dsWorkStep Is Nothing Then Return CreatePropertyBag(pbBag)
            Dim bFillSuccess As Boolean = True
            Try
                If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim objdv As New System.Data.DataView(dsWorkStep.Tables(TableIndex))
                ' Out-of-range rows are not an error. With 2 rows and RowIndex 2 the test 2 > 2
                ' fails and the bag comes back with specs but no values. A negative index passes
                ' this test and then fails on the lookup, so the Catch block returns Nothing.
                If objdv.Count > RowIndex Then
                    dr = objdv(RowIndex)
                    pbBag.Properties("IDWorkStep").InitializeValues(dr("IDWorkStep"))
                    pbBag.Properties("WorkListID").InitializeValues(dr("WorkListID"))
                    pbBag.Properties("WorkType").InitializeValues(dr("WorkType"))
                    pbBag.Properties("WorkItemID").InitializeValues(dr("WorkItemID"))
                    pbBag.Properties("iNotes").InitializeValues(dr("iNotes"))
                    pbBag.Properties("eNotes").InitializeValues(dr("eNotes"))
                    pbBag.Properties("Release").InitializeValues(dr("Release"))
                    pbBag.Properties("LastUpdated").InitializeValues(dr("LastUpdated"))
                    pbBag.Properties("IsChecked").InitializeValues(dr("IsChecked"))
                    pbBag.Properties("CompleteDate").InitializeValues(dr("CompleteDate"))
                    pbBag.Properties("CompleteUsersID").InitializeValues(dr("CompleteUsersID"))
                End If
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
        ''' <summary>
        ''' Works the same way as the DataSet overload of ToPropertyBag, but the bag comes from
        ''' CreatePreviewBag with read-only set. A Nothing dataset still returns a CreatePropertyBag
        ''' result.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsWorkStep As System.Data.DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Dim dr As System.Data.DataRowView
            Dim pbBag As PropertyBag
            If dsWorkStep Is Nothing Then Return CreatePropertyBag(pbBag)
            Dim bFillSuccess As Boolean = True
            Try
                If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim objdv As New System.Data.DataView(dsWorkStep.Tables(TableIndex))
                If objdv.Count > RowIndex Then
                    dr = objdv(RowIndex)
                    pbBag.Properties("IDWorkStep").InitializeValues(dr("IDWorkStep"))
                    pbBag.Properties("WorkListID").InitializeValues(dr("WorkListID"))
                    pbBag.Properties("WorkType").InitializeValues(dr("WorkType"))
                    pbBag.Properties("WorkItemID").InitializeValues(dr("WorkItemID"))
                    pbBag.Properties("iNotes").InitializeValues(dr("iNotes"))
                    pbBag.Properties("eNotes").InitializeValues(dr("eNotes"))
                    pbBag.Properties("Release").InitializeValues(dr("Release"))
                    pbBag.Properties("LastUpdated").InitializeValues(dr("LastUpdated"))
                    pbBag.Properties("IsChecked").InitializeValues(dr("IsChecked"))
                    pbBag.Properties("CompleteDate").InitializeValues(dr("CompleteDate"))
                    pbBag.Properties("CompleteUsersID").InitializeValues(dr("CompleteUsersID"))
                End If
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
        ''' <summary>
        ''' Returns a Hashtable in which each key is a fresh preview bag for one row and each value
        ''' is either that row's IDWorkStep or, when aHash has an entry under that ID, the entry's
        ''' value. A Nothing dataset gives an empty table.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsWorkStep As System.Data.DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            Dim hashBags As New Hashtable
            If dsWorkStep Is Nothing Then Return hashBags
            Try
                Dim objdv As New System.Data.DataView(dsWorkStep.Tables(TableIndex))
                Dim dr As System.Data.DataRowView
                For Each dr In objdv
                    Dim pbBag As PropertyBag
                    ' If any bag cannot be built, the method returns Nothing, not the empty
                    ' Hashtable the other exits give, and the bags made for earlier rows are
                    ' dropped.
                    If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    pbBag.Properties("IDWorkStep").InitializeValues(dr("IDWorkStep"))
                    pbBag.Properties("WorkListID").InitializeValues(dr("WorkListID"))
                    pbBag.Properties("WorkType").InitializeValues(dr("WorkType"))
                    pbBag.Properties("WorkItemID").InitializeValues(dr("WorkItemID"))
                    pbBag.Properties("iNotes").InitializeValues(dr("iNotes"))
                    pbBag.Properties("eNotes").InitializeValues(dr("eNotes"))
                    pbBag.Properties("Release").InitializeValues(dr("Release"))
                    pbBag.Properties("LastUpdated").InitializeValues(dr("LastUpdated"))
                    pbBag.Properties("IsChecked").InitializeValues(dr("IsChecked"))
                    pbBag.Properties("CompleteDate").InitializeValues(dr("CompleteDate"))
                    pbBag.Properties("CompleteUsersID").InitializeValues(dr("CompleteUsersID"))

                    ' The row's ID cell, as stored in the DataSet, is the lookup key. With aHash
                    ' holding an entry for 12, row 12 maps to that entry's value and every other
                    ' row maps to its own ID.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(dr("IDWorkStep")) Then
                        hashBags.Add(pbBag, aHash.Item(dr("IDWorkStep")).value)
                    Else
                        hashBags.Add(pbBag, dr("IDWorkStep"))
                    End If
                Next
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' After an exception the caller gets an empty Hashtable, not the rows that were
                ' added before the failure.
                hashBags = New Hashtable
            End Try
            Return hashBags
        End Function

        ''' <summary>
        ''' Copies a bag's values back into a WorkStep. With CreateIfNothing set and no object
        ''' passed, a new WorkStep is created and handed back through ByRef. Otherwise, with no
        ''' object, the values go into this instance. Returns False for a Nothing bag or on any
        ''' exception.
        ''' </summary>
        Public Function FromPropertyBag( _
                        ByRef pbWorkStep As PropertyBag _
                        , Optional ByRef objWorkStep As WorkStep = Nothing _
                        , Optional ByVal CreateIfNothing As Boolean = False _
                    ) As Boolean
            If pbWorkStep Is Nothing Then Return False
            Dim bSuccess As Boolean = True
            Try
                ' Because And evaluates both sides, both conditions are always checked. A new
                ' object is created only when both hold, and from then on the object branch below
                ' is taken.
                If CreateIfNothing And objWorkStep Is Nothing Then objWorkStep = New WorkStep
                If objWorkStep Is Nothing Then
                    ' YES I know this is virtually useless, but it is here to support possible future multiple row datasets 
                    _IDWorkStep = CInt(pbWorkStep.Properties("IDWorkStep").Value)
                    ' WorkListID, WorkItemID and CompleteUsersID are read through
                    ' RawValue.ToInt32() rather than Value. The other fields are cast from Value
                    ' with CInt, CStr or CDate.
                    _WorkListID = CInt(pbWorkStep.Properties("WorkListID").RawValue.ToInt32())
                    _WorkType = CInt(pbWorkStep.Properties("WorkType").Value)
                    _WorkItemID = CInt(pbWorkStep.Properties("WorkItemID").RawValue.ToInt32())
                    _iNotes = CStr(pbWorkStep.Properties("iNotes").Value)
                    _eNotes = CStr(pbWorkStep.Properties("eNotes").Value)
                    _Release = CInt(pbWorkStep.Properties("Release").Value)
                    _LastUpdated = CDate(pbWorkStep.Properties("LastUpdated").Value)
                    _IsChecked = CInt(pbWorkStep.Properties("IsChecked").Value)
                    _CompleteDate = CDate(pbWorkStep.Properties("CompleteDate").Value)
                    _CompleteUsersID = CInt(pbWorkStep.Properties("CompleteUsersID").RawValue.ToInt32())
                Else
                    ' Unlike the direct field writes above, this path goes through the public
                    ' setters. Each changed value raises PropertyChange, can be cancelled and
                    ' marks the target dirty, and a cast that fails partway leaves the earlier
                    ' fields already assigned.
                    objWorkStep.IDWorkStep = CInt(pbWorkStep.Properties("IDWorkStep").Value)
                    objWorkStep.WorkListID = CInt(pbWorkStep.Properties("WorkListID").RawValue.ToInt32())
                    objWorkStep.WorkType = CInt(pbWorkStep.Properties("WorkType").Value)
                    objWorkStep.WorkItemID = CInt(pbWorkStep.Properties("WorkItemID").RawValue.ToInt32())
                    objWorkStep.iNotes = CStr(pbWorkStep.Properties("iNotes").Value)
                    objWorkStep.eNotes = CStr(pbWorkStep.Properties("eNotes").Value)
                    objWorkStep.Release = CInt(pbWorkStep.Properties("Release").Value)
                    objWorkStep.LastUpdated = CDate(pbWorkStep.Properties("LastUpdated").Value)
                    objWorkStep.IsChecked = CInt(pbWorkStep.Properties("IsChecked").Value)
                    objWorkStep.CompleteDate = CDate(pbWorkStep.Properties("CompleteDate").Value)
                    objWorkStep.CompleteUsersID = CInt(pbWorkStep.Properties("CompleteUsersID").RawValue.ToInt32())
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                bSuccess = False
            End Try
            Return bSuccess
        End Function

        ''' <summary>
        ''' Builds the editing layout: one spec per field, typed to match the CreateDataset columns,
        ''' with title, category and description taken from the Properties entries that
        ''' LoadProperties registers under the same names.
        ''' </summary>
        Public Function CreatePropertyBag( _
                    ByRef pbBag As PropertyBag _
                    , Optional ByVal DefaultProperty As String = Nothing _
                    , Optional ByVal DisplayProperty As String = Nothing _
                    ) As PropertyBag
            Try
                pbBag = New PropertyBag()

                Dim spec As PropertySpec
                spec = New beldaVan.Core.Support.PropertySpec("IDWorkStep", Me.Properties("IDWorkStep").Title, GetType(Int32), Me.Properties("IDWorkStep").Category, Me.Properties("IDWorkStep").Description)
                ' The key is shown but cannot be edited in this bag.
                spec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                ' With no DefaultProperty passed, the bag focuses on IDWorkStep. DisplayProperty
                ' is copied as given, Nothing included.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDWorkStep"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(spec)
                spec = New beldaVan.Core.Support.PropertySpec("WorkListID", Me.Properties("WorkListID").Title, GetType(Int32), Me.Properties("WorkListID").Category, Me.Properties("WorkListID").Description)
                pbBag.Properties.Add(spec)
                spec = New beldaVan.Core.Support.PropertySpec("WorkType", Me.Properties("WorkType").Title, GetType(Int32), Me.Properties("WorkType").Category, Me.Properties("WorkType").Description)
                pbBag.Properties.Add(spec)
                spec = New beldaVan.Core.Support.PropertySpec("WorkItemID", Me.Properties("WorkItemID").Title, GetType(Int32), Me.Properties("WorkItemID").Category, Me.Properties("WorkItemID").Description)
                pbBag.Properties.Add(spec)
                ' Both notes fields use PropertyTextSpec with two extra arguments, where
                ' CreatePreviewBag uses PropertyRoleSpec. This is the only difference between the
                ' two spec sets.
                spec = New beldaVan.Core.Support.PropertyTextSpec("iNotes", Me.Properties("iNotes").Title, GetType(String), Me.Properties("iNotes").Category, Me.Properties("iNotes").Description, "", 4000)
                pbBag.Properties.Add(spec)
                spec = New beldaVan.Core.Support.PropertyTextSpec("eNotes", Me.Properties("eNotes").Title, GetType(String), Me.Properties("eNotes").Category, Me.Properties("eNotes").Description, "", 4000)
                pbBag.Properties.Add(spec)
                spec = New beldaVan.Core.Support.PropertySpec("Release", Me.Properties("Release").Title, GetType(Int32), Me.Properties("Release").Category, Me.Properties("Release").Description)
                pbBag.Properties.Add(spec)
                spec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
                pbBag.Properties.Add(spec)
                spec = New beldaVan.Core.Support.PropertySpec("IsChecked", Me.Properties("IsChecked").Title, GetType(Int32), Me.Properties("IsChecked").Category, Me.Properties("IsChecked").Description)
                pbBag.Properties.Add(spec)
                spec = New beldaVan.Core.Support.PropertySpec("CompleteDate", Me.Properties("CompleteDate").Title, GetType(DateTime), Me.Properties("CompleteDate").Category, Me.Properties("CompleteDate").Description)
                pbBag.Properties.Add(spec)
                spec = New beldaVan.Core.Support.PropertyUserSpec("CompleteUsersID", Me.Properties("CompleteUsersID").Title, GetType(Int32), Me.Properties("CompleteUsersID").Category, Me.Properties("CompleteUsersID").Description)
                pbBag.Properties.Add(spec)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' On failure the ByRef argument is cleared too, so callers that test either the
                ' argument or the return value see Nothing.
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Builds the same eleven specs as CreatePropertyBag, in the same order and under the same
        ''' names, and then applies IsReadOnly to the whole bag. Every To*Bag filler can therefore
        ''' reach any spec by name in either layout.
        ''' </summary>
        Public Function CreatePreviewBag( _
                    ByRef pbBag As PropertyBag _
                    , Optional ByVal IsReadOnly As Boolean = True _
                    , Optional ByVal DefaultProperty As String = Nothing _
                    , Optional ByVal DisplayProperty As String = Nothing _
                    ) As PropertyBag
            Try
                pbBag = New PropertyBag()

                Dim spec As PropertySpec
                spec = New beldaVan.Core.Support.PropertySpec("IDWorkStep", Me.Properties("IDWorkStep").Title, GetType(Int32), Me.Properties("IDWorkStep").Category, Me.Properties("IDWorkStep").Description)
                ' The key spec is read-only even when the bag itself is created with IsReadOnly
                ' False.
                spec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDWorkStep"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(spec)
                spec = New beldaVan.Core.Support.PropertySpec("WorkListID", Me.Properties("WorkListID").Title, GetType(Int32), Me.Properties("WorkListID").Category, Me.Properties("WorkListID").Description)
                pbBag.Properties.Add(spec)
                spec = New beldaVan.Core.Support.PropertySpec("WorkType", Me.Properties("WorkType").Title, GetType(Int32), Me.Properties("WorkType").Category, Me.Properties("WorkType").Description)
                pbBag.Properties.Add(spec)
                spec = New beldaVan.Core.Support.PropertySpec("WorkItemID", Me.Properties("WorkItemID").Title, GetType(Int32), Me.Properties("WorkItemID").Category, Me.Properties("WorkItemID").Description)
                pbBag.Properties.Add(spec)
                ' The notes use PropertyRoleSpec with a True flag in place of the text specs of
                ' the editing layout.
                spec = New beldaVan.Core.Support.PropertyRoleSpec("iNotes", Me.Properties("iNotes").Title, GetType(String), Me.Properties("iNotes").Category, Me.Properties("iNotes").Description, True)
                pbBag.Properties.Add(spec)
                spec = New beldaVan.Core.Support.PropertyRoleSpec("eNotes", Me.Properties("eNotes").Title, GetType(String), Me.Properties("eNotes").Category, Me.Properties("eNotes").Description, True)
                pbBag.Properties.Add(spec)
                spec = New beldaVan.Core.Support.PropertySpec("Release", Me.Properties("Release").Title, GetType(Int32), Me.Properties("Release").Category, Me.Properties("Release").Description)
                pbBag.Properties.Add(spec)
                spec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
                pbBag.Properties.Add(spec)
                spec = New beldaVan.Core.Support.PropertySpec("IsChecked", Me.Properties("IsChecked").Title, GetType(Int32), Me.Properties("IsChecked").Category, Me.Properties("IsChecked").Description)
                pbBag.Properties.Add(spec)
                spec = New beldaVan.Core.Support.PropertySpec("CompleteDate", Me.Properties("CompleteDate").Title, GetType(DateTime), Me.Properties("CompleteDate").Category, Me.Properties("CompleteDate").Description)
                pbBag.Properties.Add(spec)
                spec = New beldaVan.Core.Support.PropertyUserSpec("CompleteUsersID", Me.Properties("CompleteUsersID").Title, GetType(Int32), Me.Properties("CompleteUsersID").Category, Me.Properties("CompleteUsersID").Description)
                pbBag.Properties.Add(spec)

                ' Applied last, once every spec is in place. With the default of True, callers
                ' such as ToPreviewBag get a bag that cannot be edited.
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

        ''' <summary>
        ''' Registers one PropertyDefinition per field. The bag builders read Title, Category and
        ''' Description from these entries by name, so each name here must match its spec name
        ''' exactly.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Properties.Add("IDWorkStep", New beldaVan.Core.Support.PropertyDefinition("IDWorkStep"))
            Properties.Add("WorkListID", New beldaVan.Core.Support.PropertyDefinition("WorkListID"))
            Properties.Add("WorkType", New beldaVan.Core.Support.PropertyDefinition("WorkType"))
            Properties.Add("WorkItemID", New beldaVan.Core.Support.PropertyDefinition("WorkItemID"))
            Properties.Add("iNotes", New beldaVan.Core.Support.PropertyDefinition("iNotes"))
            Properties.Add("eNotes", New beldaVan.Core.Support.PropertyDefinition("eNotes"))
            Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))
            Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
            Properties.Add("IsChecked", New beldaVan.Core.Support.PropertyDefinition("IsChecked"))
            Properties.Add("CompleteDate", New beldaVan.Core.Support.PropertyDefinition("CompleteDate"))
            Properties.Add("CompleteUsersID", New beldaVan.Core.Support.PropertyDefinition("CompleteUsersID"))
        End Sub
#End Region

#Region "IConvertible Members"

        ''' <summary>
        ''' Reports Object because no single primitive type matches the record. The conversions
        ''' below pick their source field one by one.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        ''' <summary>
        ''' True only for a positive key. IDs 0 and -3 both give False.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            If _IDWorkStep > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Convert.ToByte throws OverflowException for keys outside 0 to 255, so an ID of 300 fails
        ''' here while ToInt32 succeeds.
        ''' </summary>
        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            Return Convert.ToByte(_IDWorkStep)
        End Function

        ''' <summary>
        ''' Convert.ToChar accepts only 0 to 65535, so a negative key throws.
        ''' </summary>
        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            Return Convert.ToChar(_IDWorkStep)
        End Function

        ''' <summary>
        ''' The only conversion that does not read the key: it returns LastUpdated, not
        ''' CompleteDate.
        ''' </summary>
        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
            Return _LastUpdated
        End Function

        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDWorkStep)
        End Function

        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return Convert.ToDouble(_IDWorkStep)
        End Function

        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            Return Convert.ToInt16(_IDWorkStep)
        End Function

        ''' <summary>
        ''' Returns the key directly, with no range check, and ignores the provider like every
        ''' conversion here.
        ''' </summary>
        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            Return _IDWorkStep
        End Function

        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(_IDWorkStep)
        End Function

        ''' <summary>
        ''' Convert.ToSByte limits the key to -128 to 127, so most real IDs overflow here.
        ''' </summary>
        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            Return Convert.ToSByte(_IDWorkStep)
        End Function

        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            Return Convert.ToSingle(_IDWorkStep)
        End Function

        ''' <summary>
        ''' Gives the same text as the parameterless ToString and ignores the provider.
        ''' </summary>
        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            Return Convert.ToString(_IDWorkStep)
        End Function

        ''' <summary>
        ''' Converts the Integer key, not the WorkStep, to the requested type, and the provider is
        ''' not passed on. Asking for a type that Int32 cannot convert to throws
        ''' InvalidCastException.
        ''' </summary>
        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            Return Convert.ChangeType(_IDWorkStep, conversionType)
        End Function

        ''' <summary>
        ''' The unsigned conversions throw OverflowException for a negative key. Zero and positive
        ''' IDs convert unchanged.
        ''' </summary>
        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            Return Convert.ToUInt16(_IDWorkStep)
        End Function

        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDWorkStep)
        End Function

        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDWorkStep)
        End Function
#End Region


    End Class

End Namespace
