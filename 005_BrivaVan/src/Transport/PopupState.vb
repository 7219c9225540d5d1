' Represents one PopupState record with six integer and date fields, and moves it between four
' shapes: the object with change-tracked properties, an ADO.NET DataSet holding a single
' PopupState table, PropertyBag objects for editing or read-only preview, and IConvertible
' conversions that mostly expose the record id. CreateDataset, CreatePropertyBag and
' CreatePreviewBag build the empty containers that the To and From methods then fill. The bag
' builders rely on LoadProperties having registered a definition under each column name. Property
' setters report each change through the inherited PropertyChange, which may cancel it, while the
' constructors, Fill and the DataSet loaders write the fields directly. Errors in the helpers are
' either raised or published, depending on the inherited ThrowErrors flag.
Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.Data
Imports System.Xml
Imports System.Xml.Serialization
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports beldaVan.Core.Support

Namespace Transport

''' <summary>
''' Serialized to XML as a PopupState element with each value as an attribute; ID is kept out of XML
''' and the property grid because IDPopupState already carries the same field.
''' </summary>
<Serializable(), _
    XmlRootAttribute("PopupState")> _
Public Class PopupState
	Inherits beldaVan.Transport.Base
	Implements System.IConvertible

#Region " Class Member Declarations "
   
	''' <summary>
	''' Record key, read by ID, IDPopupState, Equals, ToString and all the numeric, string and
	''' boolean conversions below.
	''' </summary>
	Private _IDPopupState As Integer
	Private _PopupBarID As Integer 
	Private _UsersID As Integer 
	Private _CustomersID As Integer 
	Private _Release As Integer 
	''' <summary>
	''' Set to the current local time at construction, so a freshly constructed object starts with
	''' its creation time rather than an empty date.
	''' </summary>
	Private _LastUpdated As Date

#End Region

#Region "Constructors"

	''' <summary>
	''' Keeps no rules of its own: every object is marked valid, so the Validate calls after each
	''' change never reject a value.
	''' </summary>
	Public Overrides Sub Validate()
		_Valid = True
	End Sub

	''' <summary>
	''' Starts with zero ids, zero Release and the current time, then validates.
	''' </summary>
	Public Sub New()
		MyBase.New("PopupState")
	
		_IDPopupState = 0
		_PopupBarID = 0
		_UsersID = 0
		_CustomersID = 0
		_Release = 0
		_LastUpdated = Now()

		Validate()
	End Sub

	''' <summary>
	''' Uses the same defaults as the parameterless constructor and also stores the cache manager in
	''' the inherited Cache property; the caller's variable is not reassigned even though it is
	''' passed ByRef.
	''' </summary>
	Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
		MyBase.New("PopupState")
		
		_IDPopupState = 0
		_PopupBarID = 0
		_UsersID = 0
		_CustomersID = 0
		_Release = 0
		_LastUpdated = Now()
	
		Cache = aCache
	
		Validate()
	End Sub

	''' <summary>
	''' Resets every field to its default and then overwrites all six, so the defaults have no
	''' lasting effect; the values go straight to the fields, so no PropertyChange is raised and the
	''' dirty flag is not touched here.
	''' </summary>
	Public Sub New(ByVal IDPopupState As Integer, ByVal PopupBarID As Integer, ByVal UsersID As Integer, ByVal CustomersID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)
		MyBase.New("PopupState")

		_IDPopupState = 0
		_PopupBarID = 0
		_UsersID = 0
		_CustomersID = 0
		_Release = 0
		_LastUpdated = Now()

		_IDPopupState = IDPopupState
		_PopupBarID = PopupBarID
		_UsersID = UsersID
		_CustomersID = CustomersID
		_Release = Release
		_LastUpdated = LastUpdated

		Validate()
	End Sub

	''' <summary>
	''' Overwrites all six fields without calling PropertyChange or setting the dirty flag, which is
	''' how FromDataSet loads rows into new instances without them looking edited.
	''' </summary>
	Public Sub Fill(ByVal IDPopupState As Integer, ByVal PopupBarID As Integer, ByVal UsersID As Integer, ByVal CustomersID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)
		_IDPopupState = IDPopupState
		_PopupBarID = PopupBarID
		_UsersID = UsersID
		_CustomersID = CustomersID
		_Release = Release
		_LastUpdated = LastUpdated

		Validate()
	End Sub

	''' <summary>
	''' Returns only the id, for example "42"; because it shadows instead of overriding, a call made
	''' through an Object or base-typed reference reaches the inherited ToString instead.
	''' </summary>
	Public Shadows Function ToString() As String
		Return _IDPopupState.ToString
	End Function

	''' <summary>
	''' Two objects are equal when they have exactly the same runtime type and the same id. Other
	''' fields are ignored, so two records with id 5 and different UsersID values compare equal,
	''' while an instance of a derived type never equals a PopupState.
	''' </summary>
	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
			Return False
		End If
	
		Return CType(obj, PopupState).IDPopupState = IDPopupState

	End Function

#End Region
    
#Region " Class Property Declarations "
 
	''' <summary>
	''' Key exposed to the base type; a set that changes the value raises PropertyChange under the
	''' name IDPopupState, passing the new value, the old value and a cancel flag that handlers may
	''' set.
	''' </summary>
	<XmlIgnore(), Browsable(False)> _
	Public Overrides Property ID() As Integer
		Get
			Return _IDPopupState
		End Get
		Set(ByVal Value As Integer)
			'Make sure there is a change.
			If Value <> _IDPopupState Then
				Dim cancel As Boolean = False
		        
				' Handlers see the proposed and current values before the field changes; if one
				' sets cancel to True, the field and the dirty flag stay as they were.
				PropertyChange(Me, "IDPopupState", Value, _IDPopupState, cancel)
		        
				If Not cancel Then
					'Mark the object as dirty and assign the new value.
					_IsDirty = True
					_IDPopupState = value
					'Make sure this change does not invalidate the object.
					Validate()
		        End If
			End If
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttribute("IDPopupState"), _
		Description("The unique id assigned to the record")> _
		Public Property IDPopupState() As Integer
		Get
			Return _IDPopupState
		End Get
		Set(ByVal Value As Integer)
			' Routes through ID so that the same change check, cancel handling and dirty marking
			' apply under both names.
			ID = Value
		End Set
    End Property

     
	<System.Xml.Serialization.XmlAttribute("PopupBarID"), _
	Description("" )> _
	Public Property PopupBarID() As Integer
		Get
			Return _PopupBarID
		End Get
		Set(ByVal Value As Integer)
		'Make sure there is a change.
		If Value <> _PopupBarID Then
			Dim cancel As Boolean = False
			
			' Follows the same veto protocol as ID: nothing is stored or marked dirty when a
			' handler cancels, and assigning the current value again raises no event at all.
			PropertyChange(Me, "PopupBarID", Value, _PopupBarID, cancel)
			
			If Not cancel Then
				'Mark the object as dirty and assign the new value.
				_IsDirty = True
				_PopupBarID = value
				'Make sure this change does not invalidate the object.
				Validate()
			End If
		End If
	  End Set
	End Property
     
	<System.Xml.Serialization.XmlAttribute("UsersID"), _
	Description("" )> _
	Public Property UsersID() As Integer
		Get
			Return _UsersID
		End Get
		Set(ByVal Value As Integer)
		'Make sure there is a change.
		If Value <> _UsersID Then
			Dim cancel As Boolean = False
			
			' Follows the same pattern as PopupBarID, reported under the name UsersID.
			PropertyChange(Me, "UsersID", Value, _UsersID, cancel)
			
			If Not cancel Then
				'Mark the object as dirty and assign the new value.
				_IsDirty = True
				_UsersID = value
				'Make sure this change does not invalidate the object.
				Validate()
			End If
		End If
	  End Set
	End Property
     
	<System.Xml.Serialization.XmlAttribute("CustomersID"), _
	Description("" )> _
	Public Property CustomersID() As Integer
		Get
			Return _CustomersID
		End Get
		Set(ByVal Value As Integer)
		'Make sure there is a change.
		If Value <> _CustomersID Then
			Dim cancel As Boolean = False
			
			' Follows the same pattern, reported under the name CustomersID.
			PropertyChange(Me, "CustomersID", Value, _CustomersID, cancel)
			
			If Not cancel Then
				'Mark the object as dirty and assign the new value.
				_IsDirty = True
				_CustomersID = value
				'Make sure this change does not invalidate the object.
				Validate()
			End If
		End If
	  End Set
	End Property
     
	<System.Xml.Serialization.XmlAttribute("Release"), _
	Description("" )> _
	Public Property Release() As Integer
		Get
			Return _Release
		End Get
		Set(ByVal Value As Integer)
		'Make sure there is a change.
		If Value <> _Release Then
			Dim cancel As Boolean = False
			
			' Follows the same pattern, reported under the name Release.
			PropertyChange(Me, "Release", Value, _Release, cancel)
			
			If Not cancel Then
				'Mark the object as dirty and assign the new value.
				_IsDirty = True
				_Release = value
				'Make sure this change does not invalidate the object.
				Validate()
			End If
		End If
	  End Set
	End Property
	
	<System.Xml.Serialization.XmlAttribute("LastUpdated"), _
		Description("The last time the record was updated")> _
		Public Property LastUpdated() As Date
		Get
			Return _LastUpdated
		End Get
		Set(ByVal Value As Date)
			'The last update may be set by the user.  No additional
			'logic is required.
			If Value <> _LastUpdated Then
				Dim cancel As Boolean = False
		        
				' The Date comparison is exact, so a value that differs only by milliseconds still
				' counts as a change and marks the object dirty.
				PropertyChange(Me, "LastUpdated", Value, _LastUpdated, cancel)
		        
				If Not cancel Then
					'Mark the object as dirty and assign the new value.
					_IsDirty = True
					_LastUpdated = Value
					'Make sure this change does not invalidate the object.
					Validate()
		        End If
			End If
		End Set
    End Property
    
#End Region

#Region " Helper Methods "

    ''' <summary>
    ''' With no array, writes one row from this object; with an array, writes one row per element
    ''' and ignores this object's own fields. The id column is the primary key, so an array holding
    ''' two records with id 3 makes Rows.Add fail, and the method then returns Nothing after raising
    ''' or publishing the error; an empty array gives a table with no rows.
    ''' </summary>
    Public Function ToDataSet(Optional ByRef objPopupState() As PopupState = Nothing) As DataSet
        Try
            Dim ds As DataSet
            Dim R As DataRow
			Dim obj As PopupState

            ' CreateDataset replaces ds through ByRef; when it returns False, control falls
            ' through to Return Nothing.
            If CreateDataset(ds) Then
				If objPopupState Is Nothing Then
					R = ds.Tables("PopupState").NewRow()
					R("IDPopupState") = _IDPopupState
					R("PopupBarID") = _PopupBarID
					R("UsersID") = _UsersID
					R("CustomersID") = _CustomersID
					R("Release") = _Release
					R("LastUpdated") = _LastUpdated

					ds.Tables("PopupState").Rows.Add(R)
				Else
					' A Nothing element throws inside the loop and is handled by the Catch below,
					' so the rows already added are discarded with the DataSet.
					For Each obj In objPopupState
						R = ds.Tables("PopupState").NewRow()
						R("IDPopupState") = obj.ID
						R("PopupBarID") = obj.PopupBarID
						R("UsersID") = obj.UsersID
						R("CustomersID") = obj.CustomersID
						R("Release") = obj.Release
						R("LastUpdated") = obj.LastUpdated

						ds.Tables("PopupState").Rows.Add(R)
					Next
				End If

                Return ds
            End If
        Catch ex As Exception
            ' ThrowErrors decides between handing the error to RaiseError and publishing it
            ' through the Exception Management block; in the publish branch the caller gets
            ' Nothing.
            If ThrowErrors Then
				RaiseError(Me, ex)
			Else
				ExceptionManager.Publish(ex)
            End If
        End Try

        Return Nothing
    End Function
    
    ''' <summary>
    ''' Loads from table TableIndex. With no array argument, it copies the first row into this
    ''' object; with an array argument, it replaces that array with a new one holding one PopupState
    ''' per row, in view order. Returns False for a Nothing DataSet, an empty table, or any
    ''' exception, such as a missing table, a missing column or a DBNull that CType cannot convert.
    ''' </summary>
    Public Function FromDataSet(ByRef dsPopupState As DataSet, Optional ByRef objPopupState() As PopupState = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
        Try
			Dim retVal As Boolean = True
            Dim dv As DataView

            If dsPopupState Is Nothing Then Return False
        
            ' A DataView with no sort or filter lists the table's current rows in stored order and
            ' skips rows marked deleted.
            dv = New DataView(dsPopupState.Tables(TableIndex))

            If dv.Count > 0 Then
				Dim rdv As DataRowView
				Dim n As Integer = 0

				' Fields are set directly, so no PropertyChange is raised and the object is not
				' marked dirty; because they are assigned one by one, a LastUpdated that fails to
				' convert leaves the first five fields already overwritten.
				If objPopupState Is Nothing Then
					rdv = dv.Item(0)
			
					_IDPopupState = CType(rdv("IDPopupState"), Integer)
					_PopupBarID = CType(rdv("PopupBarID"), Integer)
					_UsersID = CType(rdv("UsersID"), Integer)
					_CustomersID = CType(rdv("CustomersID"), Integer)
					_Release = CType(rdv("Release"), Integer)
					_LastUpdated = CType(rdv("LastUpdated"), Date)
				Else
					' The array is sized from the row count, so n runs from 0 to dv.Count - 1; for
					' example, three rows give indexes 0, 1 and 2.
					ReDim objPopupState(dv.Count - 1)
					For Each rdv In dv
						objPopupState(n) = New PopupState
						objPopupState(n).Fill(CType(rdv("IDPopupState"), Integer), CType(rdv("PopupBarID"), Integer), CType(rdv("UsersID"), Integer), CType(rdv("CustomersID"), Integer), CType(rdv("Release"), Integer), CType(rdv("LastUpdated"), Date))
						n += 1
					Next
				End If
			Else
				' An empty table clears the caller's array and leaves this object's fields as they
				' were.
				objPopupState = Nothing
				retVal = False
			End If
            
			Return retVal
		Catch ex As Exception
			If ThrowErrors Then
				RaiseError(Me, ex)
			Else
				ExceptionManager.Publish(ex)
			End If
			
			Return False
        End Try

    End Function

    ''' <summary>
    ''' Builds a new DataSet holding one empty PopupState table, with the same column names the To
    ''' and From methods read and write. The caller's variable is replaced through ByRef even when
    ''' it already held a DataSet.
    ''' </summary>
    Public Function CreateDataset(ByRef dsPopupState As DataSet) As Boolean
        Try
            Dim col As DataColumn
            Dim dt As DataTable
            Dim retVal As Boolean = True

            dsPopupState = New DataSet

            dt = dsPopupState.Tables.Add("PopupState")

            col = dt.Columns.Add("IDPopupState", Type.GetType("System.Int32"))
            dt.Columns.Add("PopupBarID", Type.GetType("System.Int32"))
            dt.Columns.Add("UsersID", Type.GetType("System.Int32"))
            dt.Columns.Add("CustomersID", Type.GetType("System.Int32"))
            dt.Columns.Add("Release", Type.GetType("System.Int32"))
            dt.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))

            ' The key makes Rows.Add reject a second row whose id is already present.
            dt.PrimaryKey = New DataColumn() {col}

            Return retVal
        Catch ex As Exception
            If ThrowErrors Then
				RaiseError(Me, ex)
			Else
				ExceptionManager.Publish(ex)
			End If

			Return False
        End Try
    End Function

#End Region

#Region " IPropertyBag "

	''' <summary>
	''' Builds an editable bag and seeds each entry from this object, or from objPopupState when one
	''' is given. A failed CreatePropertyBag or any exception yields Nothing.
	''' </summary>
	Public Function ToPropertyBag(Optional ByRef objPopupState As PopupState = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As string = Nothing) As PropertyBag
		Try
			' ToPropertyBag here is the implicit return variable, passed ByRef so that
			' CreatePropertyBag stores the new bag straight into the result.
			If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
	        
			If objPopupState Is Nothing Then
				ToPropertyBag.Properties.Item("IDPopupState").InitializeValues(_IDPopupState)
				ToPropertyBag.Properties.Item("PopupBarID").InitializeValues(_PopupBarID)
				ToPropertyBag.Properties.Item("UsersID").InitializeValues(_UsersID)
				ToPropertyBag.Properties.Item("CustomersID").InitializeValues(_CustomersID)
				ToPropertyBag.Properties.Item("Release").InitializeValues(_Release)
				ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(_LastUpdated)
			Else
				ToPropertyBag.Properties.Item("IDPopupState").InitializeValues(objPopupState.IDPopupState)
				ToPropertyBag.Properties.Item("PopupBarID").InitializeValues(objPopupState.PopupBarID)
				ToPropertyBag.Properties.Item("UsersID").InitializeValues(objPopupState.UsersID)
				ToPropertyBag.Properties.Item("CustomersID").InitializeValues(objPopupState.CustomersID)
				ToPropertyBag.Properties.Item("Release").InitializeValues(objPopupState.Release)
				ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(objPopupState.LastUpdated)
			End If
		Catch ex As Exception
			If ThrowErrors Then
				RaiseError(Me, ex)
			Else
				ExceptionManager.Publish(ex)
			End If
			
			ToPropertyBag = Nothing
		End Try
	End Function

	''' <summary>
	''' Seeds a new editable bag from row RowIndex of table TableIndex. A Nothing DataSet yields an
	''' empty bag with default settings, ignoring DefaultProperty and DisplayProperty. When RowIndex
	''' is past the last row, the bag comes back with its entries unseeded; a negative RowIndex
	''' passes the count test but fails in dv.Item, so the result is Nothing.
	''' </summary>
	Public Function ToPropertyBag(ByRef dsPopupState As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As string = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        If dsPopupState Is Nothing Then Return CreatePropertyBag(ToPropertyBag, CType(Nothing, String), CType(Nothing, String))

		Try
			Dim dv As DataView
			Dim rdv As DataRowView

			If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
			
			dv = New DataView(dsPopupState.Tables(TableIndex))
			
			If dv.Count > RowIndex Then
				rdv = dv.Item(RowIndex)

				' The raw column objects are passed on, so a DBNull in the row reaches
				' InitializeValues unchanged.
				ToPropertyBag.Properties.Item("IDPopupState").InitializeValues(rdv("IDPopupState"))
				ToPropertyBag.Properties.Item("PopupBarID").InitializeValues(rdv("PopupBarID"))
				ToPropertyBag.Properties.Item("UsersID").InitializeValues(rdv("UsersID"))
				ToPropertyBag.Properties.Item("CustomersID").InitializeValues(rdv("CustomersID"))
				ToPropertyBag.Properties.Item("Release").InitializeValues(rdv("Release"))
				ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(rdv("LastUpdated"))
			End If
        Catch ex As Exception
			If ThrowErrors Then
				RaiseError(Me, ex)
			Else
				ExceptionManager.Publish(ex)
			End If

			ToPropertyBag = Nothing
        End Try
	End Function

	''' <summary>
	''' Selects the row the same way as the DataSet overload of ToPropertyBag, but the bag comes
	''' from CreatePreviewBag with IsReadOnly True; for a Nothing DataSet, the empty bag is made by
	''' CreatePropertyBag instead.
	''' </summary>
	Public Function ToPreviewBag(ByRef dsPopupState As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As string = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        If dsPopupState Is Nothing Then Return CreatePropertyBag(ToPreviewBag, CType(Nothing, String), CType(Nothing, String))

		Try
			Dim dv As DataView
			Dim rdv As DataRowView

			If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
			
			dv = New DataView(dsPopupState.Tables(TableIndex))
			
			If dv.Count > RowIndex Then
				rdv = dv.Item(RowIndex)

				ToPreviewBag.Properties.Item("IDPopupState").InitializeValues(rdv("IDPopupState"))
				ToPreviewBag.Properties.Item("PopupBarID").InitializeValues(rdv("PopupBarID"))
				ToPreviewBag.Properties.Item("UsersID").InitializeValues(rdv("UsersID"))
				ToPreviewBag.Properties.Item("CustomersID").InitializeValues(rdv("CustomersID"))
				ToPreviewBag.Properties.Item("Release").InitializeValues(rdv("Release"))
				ToPreviewBag.Properties.Item("LastUpdated").InitializeValues(rdv("LastUpdated"))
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

    ''' <summary>
    ''' Builds one read-only preview bag per row and returns a Hashtable that uses each bag as the
    ''' key and an id-derived value as the entry. When aHash has the row's id as a key, the entry is
    ''' that item's value; otherwise it is the raw id. A row with id 7 and an aHash key "7" stores
    ''' aHash.Items("7").value. A Nothing DataSet or an exception gives an empty Hashtable, but a
    ''' failed CreatePreviewBag returns Nothing.
    ''' </summary>
    Public Function ToPreviewBags(ByRef dsPopupState As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As string = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
		ToPreviewBags = New Hashtable

        If dsPopupState Is Nothing Then Return ToPreviewBags
		
		Try
			Dim dv As DataView
			Dim rdv As DataRowView
			Dim bag As PropertyBag
			
			dv = New DataView(dsPopupState.Tables(TableIndex))
			
			For Each rdv In dv
				If CreatePreviewBag(bag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
				
				bag.Properties.Item("IDPopupState").InitializeValues(rdv("IDPopupState"))
				bag.Properties.Item("PopupBarID").InitializeValues(rdv("PopupBarID"))
				bag.Properties.Item("UsersID").InitializeValues(rdv("UsersID"))
				bag.Properties.Item("CustomersID").InitializeValues(rdv("CustomersID"))
				bag.Properties.Item("Release").InitializeValues(rdv("Release"))
				bag.Properties.Item("LastUpdated").InitializeValues(rdv("LastUpdated"))
		        
				' The id is converted to its string form for the lookup, so aHash must be keyed by
				' strings such as "7", not by integers.
				If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(rdv("IDPopupState"), String)) Then
					ToPreviewBags.Add(bag, aHash.Items(CType(rdv("IDPopupState"), String)).value)
				Else
					ToPreviewBags.Add(bag, rdv("IDPopupState"))
				End If
			Next
		Catch ex As Exception
			If ThrowErrors Then
				RaiseError(Me, ex)
			Else
				ExceptionManager.Publish(ex)
			End If
			
			ToPreviewBags = New Hashtable
		End Try
    End Function
    
	''' <summary>
	''' Copies bag values into one of three targets: a new PopupState handed back through
	''' objPopupState when CreateIfNothing is True and none was given; this object, when
	''' objPopupState is still Nothing; or the given object. Returns False for a Nothing bag or for
	''' any exception, and fields copied before the failure keep their new values.
	''' </summary>
	Public Function FromPropertyBag(ByRef pbPopupState As PropertyBag, Optional ByRef objPopupState As PopupState = Nothing, Optional CreateIfNothing as Boolean = False) As Boolean
	    If pbPopupState Is Nothing Then Return False

		Dim retVal As Boolean = True

		Try
			If CreateIfNothing And objPopupState Is Nothing Then objPopupState = New PopupState
		    
			' This branch writes fields directly, raising no PropertyChange and leaving the dirty
			' flag alone.
			If objPopupState Is Nothing Then
				_IDPopupState = CType(pbPopupState.Properties.Item("IDPopupState").Value, Integer)
				_PopupBarID = pbPopupState.Properties.Item("PopupBarID").RawValue.toInt32
				_UsersID = pbPopupState.Properties.Item("UsersID").RawValue.toInt32
				_CustomersID = pbPopupState.Properties.Item("CustomersID").RawValue.toInt32
				_Release = CType(pbPopupState.Properties.Item("Release").Value, Integer)
				_LastUpdated = CType(pbPopupState.Properties.Item("LastUpdated").Value, Date)
			Else
				' This branch goes through the property setters, so handlers may cancel individual
				' values and changed values mark the target dirty; a cancelled value keeps its old
				' content while the method still returns True.
				objPopupState.IDPopupState = CType(pbPopupState.Properties.Item("IDPopupState").Value, Integer)
				objPopupState.PopupBarID = pbPopupState.Properties.Item("PopupBarID").RawValue.toInt32
				objPopupState.UsersID = pbPopupState.Properties.Item("UsersID").RawValue.toInt32
				objPopupState.CustomersID = pbPopupState.Properties.Item("CustomersID").RawValue.toInt32
				objPopupState.Release = CType(pbPopupState.Properties.Item("Release").Value, Integer)
				objPopupState.LastUpdated = CType(pbPopupState.Properties.Item("LastUpdated").Value, Date)
		    End If
		Catch ex As Exception
			If ThrowErrors Then
				RaiseError(Me, ex)
			Else
				ExceptionManager.Publish(ex)
			End If
	        
			retVal = False
		End Try

		Return retVal
	End Function

	''' <summary>
	''' Creates a new editable bag with one entry per column, in column order, taking titles,
	''' categories and descriptions from the definitions registered in LoadProperties, so each name
	''' used here must match a key added there. Returns the same bag it stores in pbBag, or Nothing
	''' in both after an error.
	''' </summary>
	Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As string = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
		Try
			Dim Prop As PropertySpec

			pbBag = New PropertyBag

			'standard read only field
			Prop = New PropertySpec("IDPopupState", _
			    Properties("IDPopupState").Title, _
			    GetType(Integer), _
			    Properties("IDPopupState").Category, _
			    Properties("IDPopupState").Description)
			' The id entry is read-only in the bag, although FromPropertyBag still copies its
			' value back.
			Prop.IsReadOnly = True
            
			pbBag.DisplayProperty = DisplayProperty
			If Not DefaultProperty Is Nothing Then
				pbBag.DefaultProperty = DefaultProperty
			Else
				' Without an explicit DefaultProperty the id is preselected; DisplayProperty is
				' stored even when it is Nothing.
				pbBag.DefaultProperty = "IDPopupState"
			End If
			pbBag.Properties.Add(Prop)  
            
			Prop = New PropertySpec("PopupBarID", Properties("PopupBarID").Title, GetType(Integer), Properties("PopupBarID").Category, Properties("PopupBarID").Description)
			pbBag.Properties.Add(Prop)
      
			' UsersID is the only entry built as a PropertyUserSpec rather than a plain
			' PropertySpec.
			Prop = New PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(Integer), Properties("UsersID").Category, Properties("UsersID").Description)
			pbBag.Properties.Add(Prop)
      
			Prop = New PropertySpec("CustomersID", Properties("CustomersID").Title, GetType(Integer), Properties("CustomersID").Category, Properties("CustomersID").Description)
			pbBag.Properties.Add(Prop)
      
			Prop = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
			pbBag.Properties.Add(Prop)
      
			Prop = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
			pbBag.Properties.Add(Prop)
	        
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
	''' Builds the same entries as CreatePropertyBag and then applies IsReadOnly to the whole bag,
	''' so previews are read-only unless False is passed.
	''' </summary>
	Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As string = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
		Try
			Dim Prop As PropertySpec

			pbBag = New PropertyBag

			'standard read only field
			Prop = New PropertySpec("IDPopupState", _
			    Properties("IDPopupState").Title, _
			    GetType(Integer), _
			    Properties("IDPopupState").Category, _
			    Properties("IDPopupState").Description)
			Prop.IsReadOnly = True
            
			pbBag.DisplayProperty = DisplayProperty
			If Not DefaultProperty Is Nothing Then
				pbBag.DefaultProperty = DefaultProperty
			Else
				pbBag.DefaultProperty = "IDPopupState"
			End If
			pbBag.Properties.Add(Prop)  
            
			Prop = New PropertySpec("PopupBarID", Properties("PopupBarID").Title, GetType(Integer), Properties("PopupBarID").Category, Properties("PopupBarID").Description)
			pbBag.Properties.Add(Prop)
      
			' Matches CreatePropertyBag here too, so UsersID keeps the same spec type in both
			' kinds of bag.
			Prop = New PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(Integer), Properties("UsersID").Category, Properties("UsersID").Description)
			pbBag.Properties.Add(Prop)
      
			Prop = New PropertySpec("CustomersID", Properties("CustomersID").Title, GetType(Integer), Properties("CustomersID").Category, Properties("CustomersID").Description)
			pbBag.Properties.Add(Prop)
      
			Prop = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
			pbBag.Properties.Add(Prop)
      
			Prop = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
			pbBag.Properties.Add(Prop)
	        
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

#End Region
    
#Region " IStatus Interface "

	''' <summary>
	''' Registers one PropertyDefinition per column under the exact names the bag builders look up;
	''' a column that is missing here cannot get a title in CreatePropertyBag or CreatePreviewBag.
	''' </summary>
	Protected Overrides Sub LoadProperties()
		Properties.Add("IDPopupState", New beldaVan.Core.Support.PropertyDefinition("IDPopupState"))
		Properties.Add("PopupBarID", New beldaVan.Core.Support.PropertyDefinition("PopupBarID"))
		Properties.Add("UsersID", New beldaVan.Core.Support.PropertyDefinition("UsersID"))
		Properties.Add("CustomersID", New beldaVan.Core.Support.PropertyDefinition("CustomersID"))
		Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))
		Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
	End Sub
    
#End Region

#Region " IConvertible Interface Implementation "

	' Returns the TypeCode for this instance.
	Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
		' Reports Object because the record is not a primitive; every conversion below works from
		' the id except ToDateTime.
		Return TypeCode.Object
	End Function

	' Converts the value of this instance to an equivalent Boolean value 
	' using the specified culture-specific formatting information.
	Function ToBoolean(ByVal provider As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
		' Positive ids give True; 0, the constructor default, and negative ids give False.
		If _IDPopupState > 0 Then Return True
		Return False
	End Function

	' Converts the value of this instance to an equivalent Byte value 
	' using the specified culture-specific formatting information.
	Function ToByte(ByVal provider As IFormatProvider) As Byte Implements IConvertible.ToByte
		' Convert throws OverflowException when the id is outside 0 to 255, for example id 300.
		Return Convert.ToByte(_IDPopupState)
	End Function

	' Converts the value of this instance to an equivalent Char value 
	' using the specified culture-specific formatting information.
	Function ToChar(ByVal provider As IFormatProvider) As Char Implements IConvertible.ToChar
		' Maps the id to the UTF-16 code unit with that number; ids outside 0 to 65535 throw
		' OverflowException.
		Return Convert.ToChar(_IDPopupState)
	End Function

	' Converts the value of this instance to an equivalent DateTime value 
	' using the specified culture-specific formatting information.
	Function ToDateTime(ByVal provider As IFormatProvider) As DateTime Implements IConvertible.ToDateTime
		' The only conversion not based on the id: it returns the last-updated time and ignores
		' provider.
		Return _LastUpdated
	End Function

	' Converts the value of this instance to an equivalent Decimal value 
	' using the specified culture-specific formatting information.
	Function ToDecimal(ByVal provider As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
		Return Convert.ToDecimal(_IDPopupState)
	End Function

	' Converts the value of this instance to an equivalent Double value 
	' using the specified culture-specific formatting information.
	Function ToDouble(ByVal provider As IFormatProvider) As Double Implements IConvertible.ToDouble
		Return Convert.ToDouble(_IDPopupState)
	End Function

	' Converts the value of this instance to an equivalent Int16 value 
	' using the specified culture-specific formatting information.
	Function ToInt16(ByVal provider As IFormatProvider) As Short Implements IConvertible.ToInt16
		' Ids outside the Int16 range of -32768 to 32767 throw OverflowException, for example
		' 40000.
		Return Convert.ToInt16(_IDPopupState)
	End Function

	' Converts the value of this instance to an equivalent Int32 value 
	' using the specified culture-specific formatting information.
	Function ToInt32(ByVal provider As IFormatProvider) As Integer Implements IConvertible.ToInt32
		Return _IDPopupState
	End Function

	' Converts the value of this instance to an equivalent Int64 value 
	' using the specified culture-specific formatting information.
	Function ToInt64(ByVal provider As IFormatProvider) As Long Implements IConvertible.ToInt64
		Return Convert.ToInt64(_IDPopupState)
	End Function

	' Converts the value of this instance to an equivalent SByte value 
	' using the specified culture-specific formatting information.
	Function ToSByte(ByVal provider As IFormatProvider) As SByte Implements IConvertible.ToSByte
		' SByte holds only -128 to 127, so id 200 already throws OverflowException.
		Return Convert.ToSByte(_IDPopupState)
	End Function

	' Converts the value of this instance to an equivalent Single value 
	' using the specified culture-specific formatting information.
	Function ToSingle(ByVal provider As IFormatProvider) As Single Implements IConvertible.ToSingle
		Return Convert.ToSingle(_IDPopupState)
	End Function

	' Converts the value of this instance to an equivalent String value 
	' using the specified culture-specific formatting information.
	Shadows Function ToString(ByVal provider As IFormatProvider) As String Implements IConvertible.ToString
		' Ignores provider and gives the same digits as the parameterless ToString.
		Return Convert.ToString(_IDPopupState)
	End Function

	' Converts the value of this instance to an equivalent Object value 
	' using the specified culture-specific formatting information.
	Function ToType(ByVal conversionType As Type, ByVal provider As IFormatProvider) As Object Implements IConvertible.ToType
		' Delegates to Convert.ChangeType on the integer id without forwarding provider, so asking
		' for Date or another type that Int32 cannot convert to throws InvalidCastException.
		Return Convert.ChangeType(_IDPopupState, conversionType)
	End Function

	' Converts the value of this instance to an equivalent UInt16 value 
	' using the specified culture-specific formatting information.
	Function ToUInt16(ByVal provider As IFormatProvider) As UInt16 Implements IConvertible.ToUInt16
		' Negative ids throw OverflowException in every unsigned conversion, and here an id above
		' 65535 does too.
		Return Convert.ToUInt16(_IDPopupState)
	End Function

	' Converts the value of this instance to an equivalent UInt32 value 
	' using the specified culture-specific formatting information.
	Function ToUInt32(ByVal provider As IFormatProvider) As UInt32 Implements IConvertible.ToUInt32
		' Any non-negative id fits; only negative ids throw.
		Return Convert.ToUInt32(_IDPopupState)
	End Function

	' Converts the value of this instance to an equivalent UInt64 value 
	' using the specified culture-specific formatting information.
	Function ToUInt64(ByVal provider As IFormatProvider) As UInt64 Implements IConvertible.ToUInt64
		' Any non-negative id fits; only negative ids throw.
		Return Convert.ToUInt64(_IDPopupState)
	End Function

#End Region

End Class

End Namespace
