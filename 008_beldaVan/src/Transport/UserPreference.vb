' Holds one user preference record (an ID plus user, face group, skin, portal and release integers
' and a last-updated time) and converts it to and from a one-table DataSet and PropertyBag forms
' for display and editing. Property setters send each real change through PropertyChange, which
' may veto it, and then set _IsDirty and call Validate. DataSet methods share the schema built by
' CreateDataset, and bag methods share the spec layout built by CreatePropertyBag and
' CreatePreviewBag, which read the titles, categories and descriptions registered in
' LoadProperties. Most conversions act on this instance when their optional object or array
' argument is Nothing and on the supplied objects otherwise. Every conversion catches its
' exceptions, raises them through RaiseError when ThrowErrors is set or otherwise publishes them
' through ExceptionManager, and then returns a failure value.
#Region " Imports "

Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core
Imports beldaVan.Transport
Imports beldaVan.Cache
Imports beldaVan.Core.Support

#End Region

Namespace Transport
	''' <summary>
	''' Serializable and XmlRoot let instances be binary- or XML-serialized; the XmlAttribute and
	''' XmlIgnore markings on the properties below decide which members become XML attributes.
	''' </summary>
	<Serializable(), XmlRoot("UserPreference")> Public Class UserPreference
		Inherits Base
		Implements IConvertible

		''' <summary>
		''' Sets _Valid to True without checking any field, so each constructor, Fill and accepted
		''' setter change leaves the record valid.
		''' </summary>
		Public Overrides Sub Validate()

			_Valid = True

		End Sub

#Region " Constructor "
		''' <summary>
		''' Leaves every integer field at 0 and LastUpdated at the time the instance was created.
		''' </summary>
		Public Sub New()
			MyBase.New("UserPreference")
			Validate()
		End Sub

		''' <summary>
		''' The cache is passed ByRef, but only the reference is stored in Cache; all fields keep
		''' their defaults.
		''' </summary>
		Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
			MyBase.New("UserPreference")
			Cache = aCache
			Validate()
		End Sub

		''' <summary>
		''' Writes the backing fields directly instead of going through the setters, so no
		''' PropertyChange is raised and _IsDirty is not set.
		''' </summary>
		Public Sub New(ByVal IDUserPreference As Integer, ByVal UsersID As Integer, ByVal FaceGroupsID As Integer, ByVal SkinsID As Integer, ByVal PortalID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)
			MyBase.New("UserPreference")
			_IDUserPreference = IDUserPreference
			_UsersID = UsersID
			_FaceGroupsID = FaceGroupsID
			_SkinsID = SkinsID
			_PortalID = PortalID
			_Release = Release
			_LastUpdated = LastUpdated
			Validate()
		End Sub

		''' <summary>
		''' Overwrites all seven fields of an existing instance without firing PropertyChange or
		''' setting _IsDirty; FromDataSet uses it to load each array element from one row.
		''' </summary>
		Public Sub Fill(ByVal IDUserPreference As Integer,ByVal UsersID As Integer,ByVal FaceGroupsID As Integer,ByVal SkinsID As Integer,ByVal PortalID As Integer,ByVal Release As Integer,ByVal LastUpdated As Date)
			_IDUserPreference = IDUserPreference
			_UsersID = UsersID
			_FaceGroupsID = FaceGroupsID
			_SkinsID = SkinsID
			_PortalID = PortalID
			_Release = Release
			_LastUpdated = LastUpdated
			Validate()
		End Sub

		''' <summary>
		''' Returns only the ID as text, e.g. an ID of 42 gives "42", so two records with the same
		''' ID print alike.
		''' </summary>
		Public Overrides Function ToString() As String
			Return _IDUserPreference.ToString
		End Function

		''' <summary>
		''' Equality needs the exact same runtime type and the same ID; a derived-type instance with
		''' an equal ID returns False, and the other fields are ignored.
		''' </summary>
		Public Overrides Function Equals(ByVal obj As Object) As Boolean
			If (obj Is Nothing) OrElse (Not (Me.GetType Is obj.GetType)) Then
				Return false
			End If
			
			Return CType(obj,UserPreference).IDUserPreference = IDUserPreference
		End Function

#End Region

#Region " Public Propertys "

		''' <summary>
		''' 0 marks a record without an assigned ID; ToBoolean returns False for it.
		''' </summary>
		Private _IDUserPreference As Integer = 0
		''' <summary>
		''' Hidden from property grids and from XML; the ID reaches XML through the IDUserPreference
		''' attribute, which reads and writes the same field.
		''' </summary>
		<Browsable(False), XmlIgnore()> Public Overrides Property ID() As Integer
			Get
				Return _IDUserPreference
			End Get
			Set(ByVal Value As Integer)
				' Assigning the current value does nothing, so no change event fires and the
				' record does not become dirty.
				If Value <> _IDUserPreference Then
                    Dim Cancel As Boolean = False
					' Cancel is passed ByRef so a PropertyChange handler can veto the new value;
					' when it is vetoed the field, the dirty flag and validity all stay unchanged.
					PropertyChange(Me, "IDUserPreference", Value, _IDUserPreference, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_IDUserPreference = Value
						Validate()
					End If
				End If
			End Set
		End Property
		
	''' <summary>
	''' The setter forwards to ID, so changes made through either name take the same veto, dirty and
	''' Validate path.
	''' </summary>
	<Description("The unique id assigned to the record"),XmlAttribute("IDUserPreference")> Public Property IDUserPreference As Integer
		Get
			Return _IDUserPreference
		End Get
		Set(ByVal Value As Integer)
			ID = Value
		End Set
	End Property
	
	Private _UsersID As Integer = 0
	<XmlAttribute("UsersID"), Description("")> Public Property UsersID As Integer
		Get
			Return _UsersID
		End Get
		Set(ByVal Value As Integer)
			' Same guard-notify-commit order as ID: a value equal to the current one is ignored,
			' and a vetoed change leaves _UsersID and _IsDirty untouched; the FaceGroupsID,
			' SkinsID, PortalID, Release and LastUpdated setters follow it too.
			If Value <> _UsersID Then
                Dim Cancel As Boolean = False
				PropertyChange(Me, "UsersID", Value, _UsersID, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_UsersID = Value
					Validate()
				End If
			End If
		End Set
	End Property
	
	Private _FaceGroupsID As Integer = 0
	<Description(""), XmlAttribute("FaceGroupsID")> Public Property FaceGroupsID As Integer
		Get
			Return _FaceGroupsID
		End Get
		Set(ByVal Value As Integer)
			If Value <> _FaceGroupsID Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "FaceGroupsID", Value, _FaceGroupsID, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_FaceGroupsID = Value
					Validate()
				End If
			End If
		End Set
	End Property
	
	Private _SkinsID As Integer = 0
	<Description(""), XmlAttribute("SkinsID")> Public Property SkinsID As Integer
		Get
			Return _SkinsID
		End Get
		Set(ByVal Value As Integer)
			If Value <> _SkinsID Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "SkinsID", Value, _SkinsID, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_SkinsID = Value
					Validate()
				End If
			End If
		End Set
	End Property
	
	Private _PortalID As Integer = 0
	<Description(""), XmlAttribute("PortalID")> Public Property PortalID As Integer
		Get
			Return _PortalID
		End Get
		Set(ByVal Value As Integer)
			If Value <> _PortalID Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "PortalID", Value, _PortalID, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_PortalID = Value
					Validate()
				End If
			End If
		End Set
	End Property
	
	Private _Release As Integer = 0
	<Description(""), XmlAttribute("Release")> Public Property Release As Integer
		Get
			Return _Release
		End Get
		Set(ByVal Value As Integer)
			If Value <> _Release Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "Release", Value, _Release, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_Release = Value
					Validate()
				End If
			End If
		End Set
	End Property
	
	''' <summary>
	''' Defaults to the moment of construction, so a new record already carries a timestamp before
	''' any data is loaded.
	''' </summary>
	Private _LastUpdated As DateTime = Now
	<Description("The last time the record was updated"), XmlAttribute("LastUpdated")> Public Property LastUpdated As DateTime
		Get
			Return _LastUpdated
		End Get
		Set(ByVal Value As DateTime)
			' DateTime equality compares exact ticks, so a time that differs only by milliseconds
			' still counts as a change and marks the record dirty.
			If Value <> _LastUpdated Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "LastUpdated", Value, _LastUpdated, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_LastUpdated = Value
					Validate()
				End If
			End If
		End Set
	End Property
	
        ''' <summary>
        ''' Builds a new DataSet from CreateDataset holding either one row for this instance or one
        ''' row per element of objUserPreference; returns Nothing if the schema could not be created
        ''' or any row failed.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objUserPreference() as UserPreference = Nothing) As DataSet
            Dim dsUserPreference As DataSet
            Dim objItem As UserPreference
            Try
                If CreateDataset(dsUserPreference) Then
                    Dim NewRow As DataRow
                    ' With no array this instance's fields are written; an empty but non-Nothing
                    ' array takes the other branch and yields a table with no rows.
                    If objUserPreference is Nothing Then
                        NewRow=dsUserPreference.Tables("UserPreference").NewRow()
                        NewRow("IDUserPreference")=_IDUserPreference
                        NewRow("UsersID")=_UsersID
                        NewRow("FaceGroupsID")=_FaceGroupsID
                        NewRow("SkinsID")=_SkinsID
                        NewRow("PortalID")=_PortalID
                        NewRow("Release")=_Release
                        NewRow("LastUpdated")=_LastUpdated
                        dsUserPreference.Tables("UserPreference").Rows.Add(NewRow)
                    Else
                        ' Each element contributes one row in array order; a Nothing element
                        ' throws here and the whole call returns Nothing.
                        For Each objItem in objUserPreference
                            NewRow=dsUserPreference.Tables("UserPreference").NewRow()
                            NewRow("IDUserPreference")=objItem.ID
                            NewRow("UsersID")=objItem.UsersID
                            NewRow("FaceGroupsID")=objItem.FaceGroupsID
                            NewRow("SkinsID")=objItem.SkinsID
                            NewRow("PortalID")=objItem.PortalID
                            NewRow("Release")=objItem.Release
                            NewRow("LastUpdated")=objItem.LastUpdated
                            ' The ID column is the primary key, so two elements with the same ID
                            ' make Rows.Add throw a ConstraintException and the method returns
                            ' Nothing instead of a partial DataSet.
                            dsUserPreference.Tables("UserPreference").Rows.Add(NewRow)
                        Next
                    End If
                    Return dsUserPreference
                End If
            Catch Exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, Exp)
                Else
                    Exceptionmanager.Publish(Exp)
                End If
            End Try
            ' Reached when CreateDataset failed or an exception was caught and not rethrown by
            ' RaiseError.
            Return nothing
        End Function

        ''' <summary>
        ''' Reads rows from the table at TableIndex; returns False for a Nothing DataSet, an empty
        ''' table or any failure, and True once all rows were read.
        ''' </summary>
        Public Function FromDataSet(ByRef dsUserPreference as DataSet, Optional ByRef objUserPreference() as UserPreference = Nothing, Optional ByVal TableIndex as Integer = 0) As Boolean
            If Not dsUserPreference is Nothing Then
                Dim dvList as DataView
                Dim objRow as DataRowView
                Dim idx as Integer
                Dim OK as Boolean = True
                Try
                    dvList = new DataView(dsUserPreference.Tables(TableIndex))
                    If dvList.Count > 0 Then
                        idx = 0
                        ' A caller that wants the array filled has to pass a non-Nothing array,
                        ' even an empty one; passing Nothing loads only the first row into this
                        ' instance, writing fields directly with no PropertyChange, dirty flag or
                        ' Validate call.
                        If objUserPreference is Nothing Then
                            objRow = dvList(0)
                            ' Object-to-Integer conversion is implicit here; a DBNull cell throws
                            ' InvalidCastException, which is caught and makes the method return
                            ' False.
                            _IDUserPreference = objRow("IDUserPreference")
                            _UsersID = objRow("UsersID")
                            _FaceGroupsID = objRow("FaceGroupsID")
                            _SkinsID = objRow("SkinsID")
                            _PortalID = objRow("PortalID")
                            _Release = objRow("Release")
                            _LastUpdated = objRow("LastUpdated")
                        Else
                            ' Resizes the caller's array to the row count, e.g. 3 rows give
                            ' indexes 0 to 2, discarding whatever the array held before.
                            ReDim objUserPreference(dvList.Count - 1)
                            For Each objRow in dvList
                                objUserPreference(idx) = New UserPreference
                                objUserPreference(idx).Fill(objRow("IDUserPreference"), objRow("UsersID"), objRow("FaceGroupsID"), objRow("SkinsID"), objRow("PortalID"), objRow("Release"), objRow("LastUpdated"))
                                idx = idx + 1
                            Next
                        End If
                    Else
                        ' An empty table also clears the caller's array reference, so callers must
                        ' test for Nothing before using it.
                        objUserPreference = nothing
                        OK = false
                    End If
                Catch Exp as Exception
                    If ThrowErrors Then
                        RaiseError(Me, Exp)
                    Else
                        Exceptionmanager.Publish(Exp)
                    End If
                    OK = False
                End Try
                Return OK
            End If
            ' A Nothing DataSet leaves this instance and objUserPreference unchanged.
            Return False
        End Function

		''' <summary>
		''' Replaces whatever dsUserPreference referenced with a new DataSet holding one table named
		''' UserPreference whose column names match the keys used by ToDataSet, FromDataSet and the
		''' bag methods.
		''' </summary>
		Public Function CreateDataset(ByRef dsUserPreference As DataSet) As Boolean
			Dim OK As Boolean = True
			Try
				dsUserPreference = New DataSet
				Dim dtUserPreference As DataTable = dsUserPreference.Tables.Add("UserPreference")
				Dim dcColumn As DataColumn
				dcColumn = dtUserPreference.Columns.Add("IDUserPreference", Type.GetType("System.Int32"))
				dtUserPreference.Columns.Add("UsersID", Type.GetType("System.Int32"))
				dtUserPreference.Columns.Add("FaceGroupsID", Type.GetType("System.Int32"))
				dtUserPreference.Columns.Add("SkinsID", Type.GetType("System.Int32"))
				dtUserPreference.Columns.Add("PortalID", Type.GetType("System.Int32"))
				dtUserPreference.Columns.Add("Release", Type.GetType("System.Int32"))
				dtUserPreference.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
				' Making IDUserPreference the primary key forbids duplicate and null IDs in the
				' table.
				dtUserPreference.PrimaryKey = New DataColumn() {dcColumn}
			Catch Exp as Exception
				If ThrowErrors Then
					RaiseError(Me, Exp)
				Else
					Exceptionmanager.Publish(Exp)
				End If
				OK = False
			End Try
			Return OK
		End Function
			
		''' <summary>
		''' The result is built in the function's own return variable; a failed CreatePropertyBag
		''' returns Nothing, as does any caught exception.
		''' </summary>
		Public Function ToPropertyBag(Optional ByRef objUserPreference As UserPreference = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Try				
				' CreatePropertyBag assigns the new bag to ToPropertyBag through its ByRef
				' argument and also returns it, so only the returned value needs checking here.
				If CreatePropertyBag(ToPropertyBag,DefaultProperty, DisplayProperty) is nothing then return nothing
				If objUserPreference Is nothing Then
					ToPropertyBag.Properties("IDUserPreference").InitializeValues(_IDUserPreference)
					ToPropertyBag.Properties("UsersID").InitializeValues(_UsersID)
					ToPropertyBag.Properties("FaceGroupsID").InitializeValues(_FaceGroupsID)
					ToPropertyBag.Properties("SkinsID").InitializeValues(_SkinsID)
					ToPropertyBag.Properties("PortalID").InitializeValues(_PortalID)
					ToPropertyBag.Properties("Release").InitializeValues(_Release)
					ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
				Else
					ToPropertyBag.Properties("IDUserPreference").InitializeValues(objUserPreference.IDUserPreference)
					ToPropertyBag.Properties("UsersID").InitializeValues(objUserPreference.UsersID)
					ToPropertyBag.Properties("FaceGroupsID").InitializeValues(objUserPreference.FaceGroupsID)
					ToPropertyBag.Properties("SkinsID").InitializeValues(objUserPreference.SkinsID)
					ToPropertyBag.Properties("PortalID").InitializeValues(objUserPreference.PortalID)
					ToPropertyBag.Properties("Release").InitializeValues(objUserPreference.Release)
					ToPropertyBag.Properties("LastUpdated").InitializeValues(objUserPreference.LastUpdated)
				End If
			Catch Exp As Exception
				If ThrowErrors Then
					RaiseError(Me, Exp)
				Else
					Exceptionmanager.Publish(Exp)
				End If
				ToPropertyBag = Nothing
			End Try
		End Function

		''' <summary>
		''' Fills a bag from one row of the table at TableIndex, selected by RowIndex.
		''' </summary>
		Public Function ToPropertyBag(ByRef dsUserPreference as DataSet, Optional ByVal RowIndex as Integer = 0, Optional ByVal TableIndex as Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			' With no DataSet the bag is built with default property settings, ignoring the
			' DefaultProperty and DisplayProperty passed in.
			If dsUserPreference is nothing then return CreatePropertyBag(ToPropertyBag, nothing, nothing)
			Dim OK as Boolean = True    	
			Try				
				If CreatePropertyBag(ToPropertyBag,DefaultProperty, DisplayProperty) is nothing then return nothing
				Dim dvList as New DataView(dsUserPreference.Tables(TableIndex))
				' An out-of-range RowIndex is not an error: with 2 rows and RowIndex 2 the test
				' fails and the bag is returned with its specs but no values set.
				If dvList.Count > RowIndex then 
                    Dim objRow as DataRowView
                    objRow = dvList(RowIndex)
                    ToPropertyBag.Properties("IDUserPreference").InitializeValues(objRow("IDUserPreference"))
                    ToPropertyBag.Properties("UsersID").InitializeValues(objRow("UsersID"))
                    ToPropertyBag.Properties("FaceGroupsID").InitializeValues(objRow("FaceGroupsID"))
                    ToPropertyBag.Properties("SkinsID").InitializeValues(objRow("SkinsID"))
                    ToPropertyBag.Properties("PortalID").InitializeValues(objRow("PortalID"))
                    ToPropertyBag.Properties("Release").InitializeValues(objRow("Release"))
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(objRow("LastUpdated"))
                End If
                Catch Exp As Exception
                    If ThrowErrors Then
                        RaiseError(Me, Exp)
                    Else
                        Exceptionmanager.Publish(Exp)
                    End If
                    ToPropertyBag = Nothing
                End Try
        End Function
			
		''' <summary>
		''' Same row selection as the DataSet overload of ToPropertyBag, but built from
		''' CreatePreviewBag with IsReadOnly set, and a Nothing DataSet still honours
		''' DefaultProperty and DisplayProperty.
		''' </summary>
		Public Function ToPreviewBag(ByRef dsUserPreference as DataSet, Optional ByVal RowIndex as Integer = 0, Optional ByVal TableIndex as Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			If dsUserPreference is nothing then return CreatePreviewBag(ToPreviewBag, true, DefaultProperty, DisplayProperty)
			Dim OK as Boolean = True    	
			Try				
                If CreatePreviewBag(ToPreviewBag,true,DefaultProperty, DisplayProperty) is nothing then return nothing
                Dim dvList as New DataView(dsUserPreference.Tables(TableIndex))
                If dvList.Count > RowIndex then 
                    Dim objRow as DataRowView
                    objRow = dvList(RowIndex)
                    ToPreviewBag.Properties("IDUserPreference").InitializeValues(objRow("IDUserPreference"))
                    ToPreviewBag.Properties("UsersID").InitializeValues(objRow("UsersID"))
                    ToPreviewBag.Properties("FaceGroupsID").InitializeValues(objRow("FaceGroupsID"))
                    ToPreviewBag.Properties("SkinsID").InitializeValues(objRow("SkinsID"))
                    ToPreviewBag.Properties("PortalID").InitializeValues(objRow("PortalID"))
                    ToPreviewBag.Properties("Release").InitializeValues(objRow("Release"))
                    ToPreviewBag.Properties("LastUpdated").InitializeValues(objRow("LastUpdated"))
                End If
            Catch Exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, Exp)
                Else
                    Exceptionmanager.Publish(Exp)
                End If
                ToPreviewBag = Nothing
            End Try
		End Function

		''' <summary>
		''' Produces one read-only preview bag per row, keyed by the bag object itself; the stored
		''' value is the row ID or, where aHash has an entry for that ID, that entry's value.
		''' </summary>
		Public Function ToPreviewBags(ByRef dsUserPreference as DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex as Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
			Dim aList as New Hashtable
			' A Nothing DataSet or a caught exception yields an empty Hashtable, while a failed
			' bag creation inside the loop returns Nothing, so callers should handle both.
			If dsUserPreference is nothing then return aList    	
			Try				
				Dim dvList as New DataView(dsUserPreference.Tables(TableIndex))
				Dim objRow as DataRowView
				For Each objRow in dvList
					Dim objBag as PropertyBag
					If CreatePreviewBag(objBag, true, DefaultProperty, DisplayProperty) is nothing then return nothing
					objBag.Properties("IDUserPreference").InitializeValues(objRow("IDUserPreference"))
					objBag.Properties("UsersID").InitializeValues(objRow("UsersID"))
					objBag.Properties("FaceGroupsID").InitializeValues(objRow("FaceGroupsID"))
					objBag.Properties("SkinsID").InitializeValues(objRow("SkinsID"))
					objBag.Properties("PortalID").InitializeValues(objRow("PortalID"))
					objBag.Properties("Release").InitializeValues(objRow("Release"))
					objBag.Properties("LastUpdated").InitializeValues(objRow("LastUpdated"))
					' aHash is looked up by the ID converted to a string, e.g. a row with ID 7
					' uses the entry under key "7" when it exists and the integer 7 otherwise.
					If not aHash is nothing andalso aHash.ContainsKey(CType(objRow("IDUserPreference"), String)) Then
						aList.Add(objBag, aHash.Item(CType(objRow("IDUserPreference"), String)).value)
					Else
						aList.Add(objBag,objRow("IDUserPreference"))
					End If 
				Next
			Catch Exp As Exception
				If ThrowErrors Then
					RaiseError(Me, Exp)
				Else
					Exceptionmanager.Publish(Exp)
				End If
				aList = New Hashtable
			End Try
			Return aList
		End Function
		''' <summary>
		''' Copies the seven bag values either into this instance or into objUserPreference; returns
		''' False for a Nothing bag or any failed read or conversion.
		''' </summary>
		Public Function FromPropertyBag(ByRef pbUserPreference As PropertyBag, Optional ByRef objUserPreference As UserPreference = Nothing, Optional CreateIfNothing As Boolean = false) As Boolean
			If pbUserPreference is nothing Then Return False
			Dim OK as Boolean = True
			Try
				' With CreateIfNothing set, a Nothing objUserPreference is replaced by a new
				' record and the caller's ByRef variable receives it, so this instance is left
				' untouched.
				if CreateIfNothing and objUserPreference Is nothing then objUserPreference = New UserPreference
				' Writing to this instance sets fields directly, so there is no veto, no dirty
				' flag and no Validate call.
				If objUserPreference Is nothing Then
					_IDUserPreference = CInt(pbUserPreference.Properties("IDUserPreference").Value)
					_UsersID = CInt(pbUserPreference.Properties("UsersID").RawValue.ToInt32)
					_FaceGroupsID = CInt(pbUserPreference.Properties("FaceGroupsID").RawValue.ToInt32)
					_SkinsID = CInt(pbUserPreference.Properties("SkinsID").RawValue.ToInt32)
					_PortalID = CInt(pbUserPreference.Properties("PortalID").RawValue.ToInt32)
					_Release = CInt(pbUserPreference.Properties("Release").Value)
					_LastUpdated = CType(pbUserPreference.Properties("LastUpdated").Value, DateTime)
				Else
					' Writing to another record goes through its setters, so each changed value
					' can be vetoed by PropertyChange and marks that record dirty.
					objUserPreference.IDUserPreference = CInt(pbUserPreference.Properties("IDUserPreference").Value)
					objUserPreference.UsersID = CInt(pbUserPreference.Properties("UsersID").RawValue.ToInt32)
					objUserPreference.FaceGroupsID = CInt(pbUserPreference.Properties("FaceGroupsID").RawValue.ToInt32)
					objUserPreference.SkinsID = CInt(pbUserPreference.Properties("SkinsID").RawValue.ToInt32)
					objUserPreference.PortalID = CInt(pbUserPreference.Properties("PortalID").RawValue.ToInt32)
					objUserPreference.Release = CInt(pbUserPreference.Properties("Release").Value)
					objUserPreference.LastUpdated = CType(pbUserPreference.Properties("LastUpdated").Value, DateTime)
				End If
			Catch Exp As Exception
				If ThrowErrors Then
					RaiseError(Me, Exp)
				Else
					Exceptionmanager.Publish(Exp)
				End If
				OK = False
			End Try
			Return OK
		End Function
			
        ''' <summary>
        ''' Builds a fresh bag with one spec per field, named as the DataSet columns and using the
        ''' metadata registered in LoadProperties; any name missing from Properties throws, and the
        ''' method then returns Nothing.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                pbBag = New PropertyBag
                Dim objSpec As PropertySpec

				' The ID spec is always read-only, and the bag's default property falls back to
				' IDUserPreference when none is given.
				objSpec = New PropertySpec("IDUserPreference", Properties("IDUserPreference").Title, GetType([Int32]), Properties("IDUserPreference").Category,Properties("IDUserPreference").Description) : objSpec.IsReadOnly = true : pbBag.DisplayProperty = DisplayProperty
				if DefaultProperty is nothing then
					pbBag.DefaultProperty = "IDUserPreference"
				else
					pbBag.DefaultProperty = DefaultProperty
				end if
				Pbbag.Properties.add(objSpec)

			' UsersID is the one field whose spec is built as PropertyUserSpec instead of
			' PropertySpec.
			objSpec = New PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType([Int32]), Properties("UsersID").Category,Properties("UsersID").Description)
			Pbbag.Properties.add(objSpec)

			objSpec = New PropertySpec("FaceGroupsID", Properties("FaceGroupsID").Title, GetType([Int32]), Properties("FaceGroupsID").Category,Properties("FaceGroupsID").Description)
			Pbbag.Properties.add(objSpec)

			objSpec = New PropertySpec("SkinsID", Properties("SkinsID").Title, GetType([Int32]), Properties("SkinsID").Category,Properties("SkinsID").Description)
			Pbbag.Properties.add(objSpec)

			objSpec = New PropertySpec("PortalID", Properties("PortalID").Title, GetType([Int32]), Properties("PortalID").Category,Properties("PortalID").Description)
			Pbbag.Properties.add(objSpec)

			objSpec = New PropertySpec("Release", Properties("Release").Title, GetType([Int32]), Properties("Release").Category,Properties("Release").Description)
			Pbbag.Properties.add(objSpec)

			objSpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType([DateTime]), Properties("LastUpdated").Category,Properties("LastUpdated").Description)
			Pbbag.Properties.add(objSpec)

            Catch Exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, Exp)
                Else
                    Exceptionmanager.Publish(Exp)
                End If
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Same specs as CreatePropertyBag, but the bag as a whole is also given an IsReadOnly
        ''' flag, which defaults to True.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional IsReadOnly As Boolean = true, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                pbBag = New PropertyBag
                Dim objSpec As PropertySpec

				objSpec = New PropertySpec("IDUserPreference", Properties("IDUserPreference").Title, GetType([Int32]), Properties("IDUserPreference").Category,Properties("IDUserPreference").Description) : objSpec.IsReadOnly = true : pbBag.DisplayProperty = DisplayProperty
				if DefaultProperty is nothing then
					pbBag.DefaultProperty = "IDUserPreference"
				else
					pbBag.DefaultProperty = DefaultProperty
				end if
				Pbbag.Properties.add(objSpec)

			objSpec = New PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType([Int32]), Properties("UsersID").Category,Properties("UsersID").Description)
			Pbbag.Properties.add(objSpec)

			objSpec = New PropertySpec("FaceGroupsID", Properties("FaceGroupsID").Title, GetType([Int32]), Properties("FaceGroupsID").Category,Properties("FaceGroupsID").Description)
			Pbbag.Properties.add(objSpec)

			objSpec = New PropertySpec("SkinsID", Properties("SkinsID").Title, GetType([Int32]), Properties("SkinsID").Category,Properties("SkinsID").Description)
			Pbbag.Properties.add(objSpec)

			objSpec = New PropertySpec("PortalID", Properties("PortalID").Title, GetType([Int32]), Properties("PortalID").Category,Properties("PortalID").Description)
			Pbbag.Properties.add(objSpec)

			objSpec = New PropertySpec("Release", Properties("Release").Title, GetType([Int32]), Properties("Release").Category,Properties("Release").Description)
			Pbbag.Properties.add(objSpec)

			objSpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType([DateTime]), Properties("LastUpdated").Category,Properties("LastUpdated").Description)
			Pbbag.Properties.add(objSpec)

                ' Set only after all specs are added, so a failure while adding them returns
                ' Nothing rather than a partly built bag.
                pbBag.IsReadOnly = IsReadOnly
            Catch Exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, Exp)
                Else
                    Exceptionmanager.Publish(Exp)
                End If
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

	''' <summary>
	''' Registers the metadata the bag builders read; PortalID, Release and LastUpdated get a title,
	''' description and category, while the other fields are given only their names.
	''' </summary>
	Protected Overrides Sub LoadProperties()
		Properties.Add("IDUserPreference", New beldaVan.Core.Support.PropertyDefinition("IDUserPreference"))
		Properties.Add("UsersID", New beldaVan.Core.Support.PropertyDefinition("UsersID"))
		Properties.Add("FaceGroupsID", New beldaVan.Core.Support.PropertyDefinition("FaceGroupsID"))
		Properties.Add("SkinsID", New beldaVan.Core.Support.PropertyDefinition("SkinsID"))
		Properties.Add("PortalID", New beldaVan.Core.Support.PropertyDefinition("PortalID", "Portal", "The portal the item applies too", "Detailed Information"))
		Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
		Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
	End Sub


#End Region

#Region " Implements IConvertible "

    ''' <summary>
    ''' Reports Object, so callers that switch on the type code do not treat the record as a
    ''' primitive.
    ''' </summary>
    Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
        Return System.TypeCode.Object
    End Function

    ''' <summary>
    ''' True only for a positive ID, so 0 and negative IDs both give False.
    ''' </summary>
    Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
        If _IDUserPreference > 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Convert.ToByte throws OverflowException outside 0 to 255, e.g. for an ID of 300; the other
    ''' narrowing conversions below likewise throw when the ID is out of their range.
    ''' </summary>
    Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
        Return Convert.ToByte(_IDUserPreference)
    End Function

    ''' <summary>
    ''' Converts the ID to the character with that code, e.g. 65 gives "A"; a negative ID throws
    ''' OverflowException.
    ''' </summary>
    Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
        Return Convert.ToChar(_IDUserPreference)
    End Function

    ''' <summary>
    ''' The one conversion not based on the ID: it returns the last-updated time.
    ''' </summary>
    Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
        Return _LastUpdated
    End Function

    Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
        Return Convert.ToDecimal(_IDUserPreference)
    End Function

    Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
        Return Convert.ToDouble(_IDUserPreference)
    End Function

    Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
        Return Convert.ToInt16(_IDUserPreference)
    End Function

    Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
        Return _IDUserPreference
    End Function

    Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
        Return Convert.ToInt64(_IDUserPreference)
    End Function

    Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
        Return Convert.ToSByte(_IDUserPreference)
    End Function

    Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
        Return Convert.ToSingle(_IDUserPreference)
    End Function

    Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
        Return Convert.ToString(_IDUserPreference)
    End Function

    ''' <summary>
    ''' Converts the ID rather than the record, and the provider argument is ignored.
    ''' </summary>
    Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
        Return Convert.ChangeType(_IDUserPreference, conversionType)
    End Function

    ''' <summary>
    ''' A negative ID throws OverflowException here and in the other unsigned conversions.
    ''' </summary>
    Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UInt16 Implements System.IConvertible.ToUInt16
        Return Convert.ToUInt16(_IDUserPreference)
    End Function

    Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInt32 Implements System.IConvertible.ToUInt32
        Return Convert.ToUInt32(_IDUserPreference)
    End Function

    Public Function ToUInt64(ByVal provider As System.IFormatProvider) As UInt64 Implements System.IConvertible.ToUInt64
        Return Convert.ToUInt64(_IDUserPreference)
    End Function

#End Region

End Class
End Namespace
