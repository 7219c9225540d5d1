' Holds one UserChains record of five integers and a timestamp and moves it between three shapes:
' the object itself, a one-table DataSet, and PropertyBag grids for editing or read-only preview.
' CreateDataset, CreatePropertyBag and CreatePreviewBag build the empty schema or bag that the
' To... methods then fill. The From... methods read values back, either into this instance or into
' a separate object or array passed by reference. Each property setter routes a change through the
' inherited PropertyChange hook, sets _IsDirty and reruns Validate, while Fill, the full
' constructor and the load paths write the fields directly. When a conversion method fails,
' ThrowErrors decides whether the exception is re-raised through RaiseError or published, and the
' method then returns Nothing, False or an empty table.
Option Explicit On

Imports System
Imports System.Data
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Support
Imports beldaVan.Cache
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace Transport

''' <summary>
''' Serialized to XML as a UserChains element with each public property written as an attribute; ID
''' is excluded by XmlIgnore so the key appears once, as IDUserChains.
''' </summary>
<System.Serializable(), XmlRoot("UserChains")> Public Class UserChains
    Inherits Base
    Implements IConvertible

#Region " Class Member Declarations "
	Private _IDUserChains As Integer = 0
    Private _PageChainsID As Integer = 0
    Private _UsersID As Integer = 0
    Private _TotalTime As Integer = 0
    Private _Release As Integer = 0
    ''' <summary>
    ''' Defaults to the moment the instance is constructed, so a new record carries that time until
    ''' LastUpdated, Fill or a load replaces it.
    ''' </summary>
    Private _LastUpdated As DateTime = Now()
#End Region


    ''' <summary>
    ''' No field rule is checked: the record is marked valid unconditionally, and each setter and
    ''' Fill call this after changing a value.
    ''' </summary>
    Public Overrides Sub Validate()
        _Valid = True
    End Sub


#Region " Class Methods "
    ''' <summary>
    ''' Builds an empty record with every integer at zero; the base is given the table name
    ''' UserChains.
    ''' </summary>
    Public Sub New()
        MyBase.New("UserChains")
        Validate()
    End Sub

    ''' <summary>
    ''' Same as the empty constructor but also attaches the given cache manager before validating.
    ''' </summary>
    Public Sub New(ByRef aCache As CacheManager)
        MyBase.New("UserChains")
		Me.Cache = aCache
        Validate()
    End Sub

    ''' <summary>
    ''' Fields are written directly, so PropertyChange is not raised and _IsDirty is left untouched.
    ''' </summary>
    Public Sub New(ByVal IDUserChains As Integer, ByVal PageChainsID As Integer, ByVal UsersID As Integer, ByVal TotalTime As Integer, ByVal Release As Integer, ByVal LastUpdated As DateTime)
        MyBase.New("UserChains")
        Me._IDUserChains = IDUserChains
        Me._PageChainsID = PageChainsID
        Me._UsersID = UsersID
        Me._TotalTime = TotalTime
        Me._Release = Release
        Me._LastUpdated = LastUpdated
        Validate()
    End Sub

	''' <summary>
	''' Reloads an existing instance in place, bypassing PropertyChange and the dirty flag just as
	''' the full constructor does; FromDataSet uses it to populate each array element.
	''' </summary>
	Public Overloads Sub Fill(ByVal IDUserChains As Integer, ByVal PageChainsID As Integer, ByVal UsersID As Integer, ByVal TotalTime As Integer, ByVal Release As Integer, ByVal LastUpdated As DateTime)
		Me._IDUserChains = IDUserChains
        Me._PageChainsID = PageChainsID
        Me._UsersID = UsersID
        Me._TotalTime = TotalTime
        Me._Release = Release
        Me._LastUpdated = LastUpdated
        Validate()
    End Sub
	
    ''' <summary>
    ''' Returns only the key, so a record with IDUserChains 42 prints as "42" whatever its other
    ''' fields hold.
    ''' </summary>
    Public Overloads Function [ToString]() As String
		Return Me._IDUserChains.ToString()
    End Function

    ''' <summary>
    ''' Records are equal when they share a runtime type and IDUserChains; the other five fields are
    ''' not compared, so two records with ID 7 and different TotalTime values still match.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then
            Return False
        End If
		Return CType(obj,UserChains).IDUserChains = Me.IDUserChains
    End Function

    ''' <summary>
    ''' Key exposed under the base's generic ID name; hidden from property grids and XML so it is
    ''' shown and serialized only as IDUserChains.
    ''' </summary>
    <Browsable(False)> _
    <XmlIgnore()> _
    Public Overrides Property ID() As Integer
        Get
            Return _IDUserChains
        End Get
        Set(ByVal Value As Integer)
			' Assigning the current value is a no-op, so no event fires and the record does not
			' become dirty.
			If Value <> _IDUserChains Then
				Dim Cancel As Boolean = False
				' The new and old values go to PropertyChange, and the change is applied only if
				' Cancel is still False afterwards, which lets the hook veto it.
				Me.PropertyChange(Me,"IDUserChains",Value,_IDUserChains,Cancel)
				If Not Cancel Then
					_IsDirty = True
					_IDUserChains = Value
					Validate()
				End If
			End If
        End Set
    End Property

    ''' <summary>
    ''' Delegates its setter to ID so both names share one change path, event name and dirty flag.
    ''' </summary>
    <Description("The unique id assigned to the record"), XmlAttribute("IDUserChains")> _
    Public Property IDUserChains() As Integer
        Get
            Return _IDUserChains
        End Get
        Set(ByVal Value As Integer)
            ID = Value
        End Set
    End Property

    ''' <summary>
    ''' PageChainsID, UsersID, TotalTime, Release and LastUpdated follow the ID setter's pattern:
    ''' equal values are ignored, PropertyChange is raised with the field name, and only an
    ''' uncancelled change is stored, marks the record dirty and reruns Validate.
    ''' </summary>
    <XmlAttribute("PageChainsID"), Description("")> _
    Public Property PageChainsID() As Integer
        Get
            Return _PageChainsID
        End Get
        Set(ByVal Value As Integer)
			If Value <> _PageChainsID Then
				Dim Cancel As Boolean = False
				Me.PropertyChange(Me,"PageChainsID",Value,_PageChainsID,Cancel)
				If Not Cancel Then
					_IsDirty = True
					_PageChainsID = Value
					Validate()
				End If
			End If
        End Set
    End Property

    <Description(""), XmlAttribute("UsersID")> _
    Public Property UsersID() As Integer
        Get
            Return _UsersID
        End Get
        Set(ByVal Value As Integer)
			If Value <> _UsersID Then
				Dim Cancel As Boolean = False
				Me.PropertyChange(Me,"UsersID",Value,_UsersID,Cancel)
				If Not Cancel Then
					_IsDirty = True
					_UsersID = Value
					Validate()
				End If
			End If
        End Set
    End Property

    <Description(""), XmlAttribute("TotalTime")> _
    Public Property TotalTime() As Integer
        Get
            Return _TotalTime
        End Get
        Set(ByVal Value As Integer)
			If Value <> _TotalTime Then
				Dim Cancel As Boolean = False
				Me.PropertyChange(Me,"TotalTime",Value,_TotalTime,Cancel)
				If Not Cancel Then
					_IsDirty = True
					_TotalTime = Value
					Validate()
				End If
			End If
        End Set
    End Property

    <Description(""), XmlAttribute("Release")> _
    Public Property Release() As Integer
        Get
            Return _Release
        End Get
        Set(ByVal Value As Integer)
			If Value <> _Release Then
				Dim Cancel As Boolean = False
				Me.PropertyChange(Me,"Release",Value,_Release,Cancel)
				If Not Cancel Then
					_IsDirty = True
					_Release = Value
					Validate()
				End If
			End If
        End Set
    End Property

    <Description("The last time the record was updated"), XmlAttribute("LastUpdated")> _
    Public Property LastUpdated() As DateTime
        Get
            Return _LastUpdated
        End Get
        Set(ByVal Value As DateTime)
			If Value <> _LastUpdated Then
				Dim Cancel As Boolean = False
				Me.PropertyChange(Me,"LastUpdated",Value,_LastUpdated,Cancel)
				If Not Cancel Then
					_IsDirty = True
					_LastUpdated = Value
					Validate()
				End If
			End If
        End Set
    End Property

	''' <summary>
	''' Builds a fresh one-table DataSet and adds either a single row from this instance, when
	''' objUserChains is Nothing, or one row per array element. Because CreateDataset makes
	''' IDUserChains the primary key, two elements that both have ID 5 make Rows.Add throw a
	''' ConstraintException, which is handled below and leads to Nothing. An empty array yields a
	''' DataSet whose table has no rows.
	''' </summary>
	Public Overloads Function ToDataSet(Optional ByRef objUserChains As UserChains() = Nothing) As DataSet
        Try
            Dim dsUserChains As DataSet
            Dim drNew As DataRow

            ' If the schema could not be built, control falls through to Return Nothing.
            If Me.CreateDataset(dsUserChains) Then

                If objUserChains Is Nothing Then

					drNew = dsUserChains.Tables("UserChains").NewRow()
                    drNew("IDUserChains") = _IDUserChains
                    drNew("PageChainsID") = _PageChainsID
                    drNew("UsersID") = _UsersID
                    drNew("TotalTime") = _TotalTime
                    drNew("Release") = _Release
                    drNew("LastUpdated") = _LastUpdated
                    dsUserChains.Tables("UserChains").Rows.Add(drNew)

                Else
                    Dim aUserChains As UserChains
                    For Each aUserChains In objUserChains
						drNew = dsUserChains.Tables("UserChains").NewRow()
                        ' Reads each element through its public properties; a Nothing element
                        ' throws and ends the whole conversion with no DataSet returned.
                        drNew("IDUserChains") = aUserChains.ID
                        drNew("PageChainsID") = aUserChains.PageChainsID
                        drNew("UsersID") = aUserChains.UsersID
                        drNew("TotalTime") = aUserChains.TotalTime
                        drNew("Release") = aUserChains.Release
                        drNew("LastUpdated") = aUserChains.LastUpdated
                        dsUserChains.Tables("UserChains").Rows.Add(drNew)
                    Next
                End If
                Return dsUserChains
            End If
        Catch ex As Exception
            ' With ThrowErrors set the exception is handed to RaiseError; otherwise it is
            ' published and the method goes on to return Nothing.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try
        Return Nothing
    End Function

	''' <summary>
	''' Reads rows from the table at TableIndex, the first table by default. With no array argument
	''' the first row overwrites this instance's fields directly, without PropertyChange, the dirty
	''' flag or Validate. With an array, the array is resized to the row count and each slot gets a
	''' new UserChains loaded by Fill. Returns False for a Nothing DataSet, an empty table or any
	''' failure.
	''' </summary>
	Public Overloads Function FromDataSet(ByRef dsUserChains As DataSet, Optional ByRef objUserChains As UserChains() = Nothing,Optional ByVal TableIndex As Integer = 0) As Boolean
        If dsUserChains Is Nothing Then Return False
        Dim blnOK As Boolean = True
        Dim aUserChains As DataRowView
        Try
            Dim aView As DataView = New DataView(dsUserChains.Tables(TableIndex))
            If aView.Count > 0 Then
                Dim lngCount As Integer
                lngCount = 0
                If objUserChains Is Nothing Then
                    aUserChains = aView.Item(0)
					' CType on a DBNull column value throws InvalidCastException, so a null in any
					' of the six columns ends in the Catch with False; fields assigned before the
					' failing column keep their new values.
					_IDUserChains = CType(aUserChains("IDUserChains"),Integer)
                    _PageChainsID = CType(aUserChains("PageChainsID"),Integer)
                    _UsersID = CType(aUserChains("UsersID"),Integer)
                    _TotalTime = CType(aUserChains("TotalTime"),Integer)
                    _Release = CType(aUserChains("Release"),Integer)
                    _LastUpdated = CType(aUserChains("LastUpdated"),Date)
                Else
                    ' ReDim discards whatever the caller's array held; three rows produce slots 0
                    ' to 2, with lngCount tracking the next slot.
                    ReDim objUserChains(aView.Count - 1)
                    For Each aUserChains In aView
						objUserChains(lngCount) = New UserChains()
						objUserChains(lngCount).Fill(CType(aUserChains("IDUserChains"),Integer), CType(aUserChains("PageChainsID"),Integer), CType(aUserChains("UsersID"),Integer), CType(aUserChains("TotalTime"),Integer), CType(aUserChains("Release"),Integer), CType(aUserChains("LastUpdated"),Date))
                        lngCount += 1
                    Next
                End If
            Else
                ' An empty table sets the caller's array reference to Nothing rather than to a
                ' zero-length array.
                objUserChains = Nothing
                blnOK = False
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            blnOK = False
        End Try
        Return blnOK
    End Function

	''' <summary>
	''' Replaces the ByRef argument with a new DataSet holding one UserChains table of five Int32
	''' columns and a DateTime column, keyed on IDUserChains. ToDataSet writes these column names
	''' and FromDataSet reads them, so a renamed column has to change in all three places.
	''' </summary>
	Public Function CreateDataset(ByRef dsUserChains As DataSet) As Boolean
        Dim blnOK As Boolean = True
        Try
            Dim objColumn As DataColumn
            dsUserChains = New DataSet

            Dim dtTable As DataTable

            dtTable = dsUserChains.Tables.Add("UserChains")
            objColumn = dtTable.Columns.Add("IDUserChains", System.Type.GetType("System.Int32"))
            dtTable.Columns.Add("PageChainsID", System.Type.GetType("System.Int32"))
            dtTable.Columns.Add("UsersID", System.Type.GetType("System.Int32"))
            dtTable.Columns.Add("TotalTime", System.Type.GetType("System.Int32"))
            dtTable.Columns.Add("Release", System.Type.GetType("System.Int32"))
            dtTable.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
            ' objColumn still refers to the IDUserChains column, since the results of the later
            ' Add calls are not kept.
            dtTable.PrimaryKey = New DataColumn() {objColumn}

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            blnOK = False
        End Try
        Return blnOK
    End Function

	''' <summary>
	''' Builds the editable bag from CreatePropertyBag and seeds its values from this instance or,
	''' when objUserChains is given, from that object. Returns Nothing if the bag could not be built
	''' or filling it failed.
	''' </summary>
	Public Overloads Function ToPropertyBag(Optional ByRef objUserChains As UserChains = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Try
            Dim pbBag As PropertyBag
            pbBag = CreatePropertyBag(Nothing,DefaultProperty,DisplayProperty)
            If pbBag Is Nothing Then Return Nothing
            If objUserChains Is Nothing Then
				pbBag.Properties("IDUserChains").InitializeValues(_IDUserChains)
				pbBag.Properties("PageChainsID").InitializeValues(_PageChainsID)
				pbBag.Properties("UsersID").InitializeValues(_UsersID)
				pbBag.Properties("TotalTime").InitializeValues(_TotalTime)
				pbBag.Properties("Release").InitializeValues(_Release)
				pbBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
			Else
				pbBag.Properties("IDUserChains").InitializeValues(objUserChains.IDUserChains)
				pbBag.Properties("PageChainsID").InitializeValues(objUserChains.PageChainsID)
				pbBag.Properties("UsersID").InitializeValues(objUserChains.UsersID)
				pbBag.Properties("TotalTime").InitializeValues(objUserChains.TotalTime)
				pbBag.Properties("Release").InitializeValues(objUserChains.Release)
				pbBag.Properties("LastUpdated").InitializeValues(objUserChains.LastUpdated)
			End If
            Return pbBag
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function

	''' <summary>
	''' Seeds the bag from the row at RowIndex of the table at TableIndex. A Nothing DataSet yields
	''' a bag with default settings and no values. A RowIndex at or past the row count returns the
	''' bag with its specs but no values, while a negative index makes the row lookup throw and the
	''' result is Nothing.
	''' </summary>
	Public Overloads Function ToPropertyBag(ByRef dsUserChains As DataSet, Optional ByVal RowIndex As Integer = 0,Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        If dsUserChains Is Nothing Then Return CreatePropertyBag(Nothing, Nothing, Nothing)
        Dim blnOK As Boolean = True
        Dim aUserChains As DataRowView
		Dim pbBag As PropertyBag
        Try

			pbBag = CreatePropertyBag(Nothing,DefaultProperty,DisplayProperty)
			If pbBag Is Nothing Then Return Nothing
            Dim aView As DataView = New DataView(dsUserChains.Tables(TableIndex))
            If aView.Count > RowIndex Then
                aUserChains = aView.Item(RowIndex)
				' Values are passed as raw row objects, so a DBNull column reaches
				' InitializeValues unchanged instead of being cast as in FromDataSet.
				pbBag.Properties("IDUserChains").InitializeValues(aUserChains("IDUserChains"))
				pbBag.Properties("PageChainsID").InitializeValues(aUserChains("PageChainsID"))
				pbBag.Properties("UsersID").InitializeValues(aUserChains("UsersID"))
				pbBag.Properties("TotalTime").InitializeValues(aUserChains("TotalTime"))
				pbBag.Properties("Release").InitializeValues(aUserChains("Release"))
				pbBag.Properties("LastUpdated").InitializeValues(aUserChains("LastUpdated"))
			End If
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
	''' Same row lookup as the DataSet overload of ToPropertyBag, but the bag comes from
	''' CreatePreviewBag with IsReadOnly True. When the DataSet is Nothing the early return gives a
	''' bag from CreatePropertyBag instead, so that result is not marked read-only.
	''' </summary>
	Public Overloads Function ToPreviewBag(ByRef dsUserChains As DataSet, Optional ByVal RowIndex As Integer = 0,Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
		If dsUserChains Is Nothing Then Return CreatePropertyBag(Nothing, Nothing, Nothing)
		Dim blnOK As Boolean = True
		Dim aUserChains As DataRowView
		Dim pbBag As PropertyBag
		Try

			pbBag = CreatePreviewBag(Nothing, True, DefaultProperty, DisplayProperty)
			If pbBag Is Nothing Then Return Nothing
			Dim aView As DataView = New DataView(dsUserChains.Tables(TableIndex))
			If aView.Count > RowIndex Then
				aUserChains = aView.Item(RowIndex)
				pbBag.Properties("IDUserChains").InitializeValues(aUserChains("IDUserChains"))
				pbBag.Properties("PageChainsID").InitializeValues(aUserChains("PageChainsID"))
				pbBag.Properties("UsersID").InitializeValues(aUserChains("UsersID"))
				pbBag.Properties("TotalTime").InitializeValues(aUserChains("TotalTime"))
				pbBag.Properties("Release").InitializeValues(aUserChains("Release"))
				pbBag.Properties("LastUpdated").InitializeValues(aUserChains("LastUpdated"))
			End If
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
	''' Turns each row of the chosen table into its own read-only preview bag and returns a
	''' Hashtable keyed by those bags. Each value is the row's ID or, when aHash holds an entry for
	''' that ID, that entry's value. A Nothing DataSet gives an empty table, a bag that cannot be
	''' built returns Nothing, and an exception discards the partial results and returns an empty
	''' table.
	''' </summary>
	Public Function ToPreviewBags(ByRef dsUserChains As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0,Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
		Dim results As New Hashtable
		If dsUserChains Is Nothing Then Return results
		Try
			Dim aView As DataView = New DataView(dsUserChains.Tables(TableIndex))
			Dim aRow As DataRowView
			Dim pbBag As PropertyBag
			For Each aRow In aView
				' CreatePreviewBag assigns a new bag to pbBag through its ByRef parameter on each
				' pass, so each row gets a distinct key object in results.
				If CreatePreviewBag(pbBag,True,DefaultProperty,DisplayProperty) Is Nothing Then Return Nothing
				pbBag.Properties("IDUserChains").InitializeValues(aRow("IDUserChains"))
				pbBag.Properties("PageChainsID").InitializeValues(aRow("PageChainsID"))
				pbBag.Properties("UsersID").InitializeValues(aRow("UsersID"))
				pbBag.Properties("TotalTime").InitializeValues(aRow("TotalTime"))
				pbBag.Properties("Release").InitializeValues(aRow("Release"))
				pbBag.Properties("LastUpdated").InitializeValues(aRow("LastUpdated"))
				' The ID is converted to its decimal string for the lookup, so row 42 matches the
				' aHash key "42"; with no match the raw row value is stored.
				If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(aRow("IDUserChains"),String)) Then
					results.Add(pbBag,aHash.Item(CType(aRow("IDUserChains"),String)).value)
				Else
					results.Add(pbBag, aRow("IDUserChains"))
				End If
			Next
		Catch ex As Exception
			If ThrowErrors Then
				RaiseError(Me, ex)
			Else
				ExceptionManager.Publish(ex)
			End If
			results = New Hashtable
		End Try
		Return results
	End Function

    ''' <summary>
    ''' Copies bag values back into a record. If objUserChains is Nothing and CreateIfNothing is
    ''' True, a new object is created and filled through its setters, which raise PropertyChange and
    ''' mark it dirty. If objUserChains stays Nothing, this instance's fields are written directly
    ''' without events or Validate. Returns False for a Nothing bag or any failed read or cast.
    ''' </summary>
    Public Function FromPropertyBag(ByRef pbUserChains As PropertyBag, Optional ByRef objUserChains As UserChains = Nothing,Optional ByVal CreateIfNothing As Boolean = False) As Boolean
        If pbUserChains Is Nothing Then Return False
        Dim blnOK As Boolean = True
        Try
            If CreateIfNothing = True And objUserChains Is Nothing Then objUserChains = New UserChains()
            If objUserChains Is Nothing Then
                _IDUserChains = CType(pbUserChains.Properties("IDUserChains").Value,Integer)
                ' PageChainsID and UsersID are read through RawValue.ToInt32, while the other four
                ' fields are cast from Value.
                _PageChainsID = CType(pbUserChains.Properties("PageChainsID").RawValue.ToInt32,Integer)
                _UsersID = CType(pbUserChains.Properties("UsersID").RawValue.ToInt32,Integer)
                _TotalTime = CType(pbUserChains.Properties("TotalTime").Value,Integer)
                _Release = CType(pbUserChains.Properties("Release").Value,Integer)
                _LastUpdated = CType(pbUserChains.Properties("LastUpdated").Value,Date)
            Else
                ' Assigning through the public setters means a handler can cancel an individual
                ' field, and the method still returns True in that case.
                objUserChains.IDUserChains = CType(pbUserChains.Properties("IDUserChains").Value,Integer)
                objUserChains.PageChainsID = CType(pbUserChains.Properties("PageChainsID").RawValue.ToInt32,Integer)
                objUserChains.UsersID = CType(pbUserChains.Properties("UsersID").RawValue.ToInt32,Integer)
                objUserChains.TotalTime = CType(pbUserChains.Properties("TotalTime").Value,Integer)
                objUserChains.Release = CType(pbUserChains.Properties("Release").Value,Integer)
                objUserChains.LastUpdated = CType(pbUserChains.Properties("LastUpdated").Value,Date)
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            blnOK = False
        End Try
        Return blnOK
    End Function

	''' <summary>
	''' Puts a new bag in the ByRef argument with one spec per field, taking each title, category
	''' and description from the Properties entries registered by LoadProperties. The ID spec is
	''' read-only and is the default property unless DefaultProperty is given. UsersID uses
	''' PropertyUserSpec where the others use PropertySpec.
	''' </summary>
	Public Overloads Function CreatePropertyBag(ByRef pbBag As PropertyBag,Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
		Try
			pbBag = New PropertyBag
			Dim pbSpec As PropertySpec

			pbSpec = New PropertySpec("IDUserChains", Properties("IDUserChains").Title, GetType(System.Int32), Properties("IDUserChains").Category, Properties("IDUserChains").Description)
			pbSpec.IsReadOnly = True
			pbBag.DisplayProperty = DisplayProperty
			If DefaultProperty Is Nothing Then
				pbBag.DefaultProperty = "IDUserChains"
			Else
				pbBag.DefaultProperty = DefaultProperty
			End If
			pbBag.Properties.Add(pbSpec)

			pbSpec = New PropertySpec("PageChainsID", Properties("PageChainsID").Title, GetType(System.Int32), Properties("PageChainsID").Category, Properties("PageChainsID").Description)
			pbBag.Properties.Add(pbSpec)

			pbSpec = New PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(System.Int32), Properties("UsersID").Category, Properties("UsersID").Description)
			pbBag.Properties.Add(pbSpec)

			pbSpec = New PropertySpec("TotalTime", Properties("TotalTime").Title, GetType(System.Int32), Properties("TotalTime").Category, Properties("TotalTime").Description)
			pbBag.Properties.Add(pbSpec)

			pbSpec = New PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
			pbBag.Properties.Add(pbSpec)

			pbSpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
			pbBag.Properties.Add(pbSpec)

		Catch ex As Exception
			If ThrowErrors Then
				RaiseError(Me, ex)
			Else
				ExceptionManager.Publish(ex)
			End If
			' Callers test the result for Nothing, which is how a failure here surfaces when
			' ThrowErrors is off.
			pbBag = Nothing
		End Try
		Return pbBag
	End Function

	''' <summary>
	''' Builds the same six specs as CreatePropertyBag, then sets the whole bag's IsReadOnly from
	''' the parameter, True by default; only the ID spec is read-only on its own.
	''' </summary>
	Public Overloads Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
		Try
			pbBag = New PropertyBag
			Dim pbSpec As PropertySpec

			pbSpec = New PropertySpec("IDUserChains", Properties("IDUserChains").Title, GetType(System.Int32), Properties("IDUserChains").Category, Properties("IDUserChains").Description)
			pbSpec.IsReadOnly = True
			pbBag.DisplayProperty = DisplayProperty
			If DefaultProperty Is Nothing Then
				pbBag.DefaultProperty = "IDUserChains"
			Else
				pbBag.DefaultProperty = DefaultProperty
			End If
			pbBag.Properties.Add(pbSpec)

			pbSpec = New PropertySpec("PageChainsID", Properties("PageChainsID").Title, GetType(System.Int32), Properties("PageChainsID").Category, Properties("PageChainsID").Description)
			pbBag.Properties.Add(pbSpec)

			pbSpec = New PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(System.Int32), Properties("UsersID").Category, Properties("UsersID").Description)
			pbBag.Properties.Add(pbSpec)

			pbSpec = New PropertySpec("TotalTime", Properties("TotalTime").Title, GetType(System.Int32), Properties("TotalTime").Category, Properties("TotalTime").Description)
			pbBag.Properties.Add(pbSpec)

			pbSpec = New PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
			pbBag.Properties.Add(pbSpec)

			pbSpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
			pbBag.Properties.Add(pbSpec)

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
    ''' Registers one definition per field under the names used as DataSet columns and bag keys;
    ''' both bag builders look up titles, categories and descriptions by these names, so a field
    ''' added here also needs a spec in each builder.
    ''' </summary>
    Protected Overrides Sub LoadProperties()
		Properties.Add("IDUserChains", New PropertyDefinition("IDUserChains"))
        Properties.Add("PageChainsID", New PropertyDefinition("PageChainsID"))
        Properties.Add("UsersID", New PropertyDefinition("UsersID"))
        Properties.Add("TotalTime", New PropertyDefinition("TotalTime"))
        Properties.Add("Release", New PropertyDefinition("Release"))
        Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated"))
    End Sub
#End Region


    ' Methods for interface IConvertible

    Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
        ' The record is not a primitive, so its type code is Object; every conversion below except
        ' ToDateTime is taken from IDUserChains.
        Return TypeCode.Object
    End Function

    Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
        ' Only a positive ID converts to True; zero, the default for a new record, and negative
        ' IDs give False.
        If _IDUserChains > 0 Then
            Return True
        End If
        Return False
    End Function

    Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
        ' System.Convert checks ranges, so an ID of 300 throws OverflowException here, as does an
        ' ID outside the target range in any narrower conversion below.
        Return System.Convert.ToByte(_IDUserChains)
    End Function

    Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
        ' Yields the character whose code is the ID, so ID 65 gives 'A'; a negative ID or one
        ' above 65535 throws OverflowException.
        Return System.Convert.ToChar(_IDUserChains)
    End Function

    Public Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime
        ' The only conversion not based on the ID: it returns the LastUpdated timestamp.
        Return _LastUpdated
    End Function

    Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
        Return System.Convert.ToDecimal(_IDUserChains)
    End Function

    Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
        Return System.Convert.ToDouble(_IDUserChains)
    End Function

    Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
        Return System.Convert.ToInt16(_IDUserChains)
    End Function

    Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
        Return _IDUserChains
    End Function

    Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
        Return System.Convert.ToInt64(_IDUserChains)
    End Function

    Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
        ' SByte covers -128 to 127, so an ID of 200 converts with ToByte but overflows here.
        Return System.Convert.ToSByte(_IDUserChains)
    End Function

    Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
        Return System.Convert.ToSingle(_IDUserChains)
    End Function

    Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
        ' Gives the same digits as the parameterless ToString; provider plays no part in the
        ' result.
        Return System.Convert.ToString(_IDUserChains)
    End Function

    Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
        ' Converts the ID to whatever type is requested; ChangeType is called without the
        ' provider, so the current culture applies for culture-sensitive targets.
        Return System.Convert.ChangeType(_IDUserChains, conversionType)
    End Function

    Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
        Return System.Convert.ToUInt16(_IDUserChains)
    End Function

    Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
        ' A negative ID throws OverflowException in ToUInt16, ToUInt32 and ToUInt64.
        Return System.Convert.ToUInt32(_IDUserChains)
    End Function

    Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
        Return System.Convert.ToUInt64(_IDUserChains)
    End Function
End Class
End Namespace
