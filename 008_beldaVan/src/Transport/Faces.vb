' Holds one Faces record of seventeen fields and moves it between this object, an ADO.NET DataSet
' and the PropertyBag objects used for editing and previewing. Constructors and Fill write the
' private fields directly. Each public property setter sends a change through PropertyChange,
' which may cancel it, and only then sets the dirty flag, stores the value and re-runs Validate.
' The DataSet and PropertyBag methods all use the same column and property names, and the
' PropertyBag builders take their titles and categories from the definitions LoadProperties
' registers. Errors in the conversion methods go either to RaiseError or to
' ExceptionManager.Publish, depending on ThrowErrors.
#Region "Imports"
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports beldaVan.Core.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement
#End Region
Namespace Transport
''' <summary>
''' XmlSerializer writes an instance as a Faces element with one attribute per XmlAttribute
''' property. PropertyChange, _IsDirty, _Valid, Cache, Properties, ThrowErrors and RaiseError are
''' used here but not declared in this class, so they come from Base. The IConvertible members
''' reduce the record mostly to its IDFaces value.
''' </summary>
<Serializable(), XmlRoot("Faces")> Public Class Faces
	Inherits Base

	Implements IConvertible
	''' <summary>
	''' Every constructor, Fill and every setter that accepts a change calls this, so a rule added
	''' here runs after each of those writes. At present it accepts any combination of values.
	''' </summary>
	Public Overrides Sub Validate()

		Me._Valid = True
	End Sub

	''' <summary>
	''' Fields keep the defaults from their initializers: zero for numbers, empty strings, and
	''' LastUpdated set to the moment of construction.
	''' </summary>
	Public Sub New()
		MyBase.new("Faces")
		Validate()
	End Sub

	''' <summary>
	''' The cache is handed ByRef but only read and stored in the Cache member inherited from Base.
	''' </summary>
	Public Sub New(ByRef aCache As Cache.CacheManager)
		MyBase.new("Faces")
		Me.Cache = aCache
		Validate()
	End Sub

	''' <summary>
	''' Writes the fields directly instead of through the properties, so no PropertyChange is raised
	''' and the dirty flag is left as it is.
	''' </summary>
	Public Sub New(ByVal IDFaces As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal DeskTopStart As String, ByVal MobileStart As String, ByVal DefaultSkinsID As Integer, ByVal PageTop As Integer, ByVal PageOnLoad As String, ByVal PageOnRefresh As String, ByVal LayoutSrc As String, ByVal fGUID As String, ByVal imgFile As String)
		MyBase.new("Faces")
		Me._IDFaces = IDFaces
		Me._CreatedByUsersID = CreatedByUsersID
		Me._CreatedDate = CreatedDate
		Me._Title = Title
		Me._Description = Description
		Me._PortalID = PortalID
		Me._Release = Release
		Me._LastUpdated = LastUpdated
		Me._DeskTopStart = DeskTopStart
		Me._MobileStart = MobileStart
		Me._DefaultSkinsID = DefaultSkinsID
		Me._PageTop = PageTop
		Me._PageOnLoad = PageOnLoad
		Me._PageOnRefresh = PageOnRefresh
		Me._LayoutSrc = LayoutSrc
		Me._fGUID = fGUID
		Me._imgFile = imgFile
		Validate()
	End Sub

	''' <summary>
	''' FromDataSet uses this to load each row into a new instance. Like the full constructor it
	''' skips change notification, so nothing can veto the values and _IsDirty is not set.
	''' </summary>
	Public Sub Fill(ByVal IDFaces As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal DeskTopStart As String, ByVal MobileStart As String, ByVal DefaultSkinsID As Integer, ByVal PageTop As Integer, ByVal PageOnLoad As String, ByVal PageOnRefresh As String, ByVal LayoutSrc As String, ByVal fGUID As String, ByVal imgFile As String)
		Me._IDFaces = IDFaces
		Me._CreatedByUsersID = CreatedByUsersID
		Me._CreatedDate = CreatedDate
		Me._Title = Title
		Me._Description = Description
		Me._PortalID = PortalID
		Me._Release = Release
		Me._LastUpdated = LastUpdated
		Me._DeskTopStart = DeskTopStart
		Me._MobileStart = MobileStart
		Me._DefaultSkinsID = DefaultSkinsID
		Me._PageTop = PageTop
		Me._PageOnLoad = PageOnLoad
		Me._PageOnRefresh = PageOnRefresh
		Me._LayoutSrc = LayoutSrc
		Me._fGUID = fGUID
		Me._imgFile = imgFile
		Validate()
	End Sub

	''' <summary>
	''' Returns the record id as text, for example 42 gives "42". It is declared Overloads rather
	''' than Overrides, so a call through an Object or Base reference does not reach it.
	''' </summary>
	Public Overloads Function ToString() As String
		Return Me._IDFaces.ToString()
	End Function

	''' <summary>
	''' The backing fields hold the real state. The DataSet, PropertyBag and IConvertible members
	''' read and write them by these exact names.
	''' </summary>
	Private _IDFaces As Integer = 0
	Private _CreatedByUsersID As Integer = 0
	Private _CreatedDate As Date = #1/1/1970#
	Private _Title As String = ""
	Private _Description As String = ""
	Private _PortalID As Integer = 0
	Private _Release As Integer = 0
	''' <summary>
	''' Evaluated when the instance is constructed, so an unsaved record carries its construction
	''' time. No other setter updates it automatically.
	''' </summary>
	Private _LastUpdated As Date = Now
	Private _DeskTopStart As String = ""
	Private _MobileStart As String = ""
	Private _DefaultSkinsID As Integer = 0
	Private _PageTop As Integer = 0
	Private _PageOnLoad As String = ""
	Private _PageOnRefresh As String = ""
	Private _LayoutSrc As String = ""
	Private _fGUID As String = ""
	Private _imgFile As String = ""


#Region "Equals"
	''' <summary>
	''' Two records are equal only when their runtime types are exactly the same and their IDFaces
	''' values match. A subclass instance never equals a plain Faces, and two unsaved records that
	''' both have id 0 compare equal.
	''' </summary>
	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		If obj Is Nothing OrElse Me.GetType() IsNot obj.GetType() Then
			Return False
		Else
			Return CType(obj, Faces).IDFaces = Me.IDFaces
		End If
	End Function
#End Region

	''' <summary>
	''' Overrides the id member of Base and stores it in _IDFaces. XmlIgnore keeps the id from being
	''' written twice, since IDFaces already carries it as an attribute, and Browsable(False) hides
	''' it from property grids.
	''' </summary>
	<XmlIgnore(), Browsable(False)> _
	Public Overrides Property ID() As Integer
		Get
			Return _IDFaces
		End Get
		Set(ByVal Value As Integer)
			' Assigning the current value does nothing, so no event is raised and the record does
			' not become dirty.
			If Value <> Me._IDFaces Then


				Dim bCancel As Boolean = False
				' Listeners get the new value, the old value and bCancel ByRef. Setting bCancel to
				' True vetoes the change and leaves the field untouched.
				Me.PropertyChange(Me, "IDFaces", Value, Me._IDFaces, bCancel)
				' In a single-line If, all three colon-separated statements belong to the Then
				' part. A vetoed change therefore neither marks the record dirty nor runs
				' Validate.
				If bCancel = False Then _IsDirty = True : Me._IDFaces = Value : Validate()

			End If
		End Set
	End Property

	<XmlAttribute("IDFaces"), Description("The unique id assigned to the record")> _
	Public Property IDFaces() As Integer
		Get
			Return _IDFaces
		End Get
		Set(ByVal Value As Integer)
			' Routes through ID so that both names share a single change path, and the event is
			' always reported under the name "IDFaces".
			Me.ID = Value
		End Set
	End Property

	<XmlAttribute("CreatedByUsersID"), Description("")> _
	Public Property CreatedByUsersID() As Integer
		Get
			Return _CreatedByUsersID
		End Get
		Set(ByVal Value As Integer)
			If Value <> Me._CreatedByUsersID Then


				Dim bCancel As Boolean = False
				Me.PropertyChange(Me, "CreatedByUsersID", Value, Me._CreatedByUsersID, bCancel)
				If bCancel = False Then _IsDirty = True : Me._CreatedByUsersID = Value : Validate()

			End If
		End Set
	End Property

	<XmlAttribute("CreatedDate"), Description("")> _
	Public Property CreatedDate() As Date
		Get
			Return _CreatedDate
		End Get
		Set(ByVal Value As Date)
			' Dates compare by value, so assigning the same instant again is ignored like any
			' unchanged value.
			If Value <> Me._CreatedDate Then


				Dim bCancel As Boolean = False
				Me.PropertyChange(Me, "CreatedDate", Value, Me._CreatedDate, bCancel)
				If bCancel = False Then _IsDirty = True : Me._CreatedDate = Value : Validate()

			End If
		End Set
	End Property

	<XmlAttribute("Title"), Description("")> _
	Public Property Title() As String
		Get
			Return _Title
		End Get
		Set(ByVal Value As String)
			' The VB string inequality treats Nothing as an empty string. Assigning Nothing while
			' the field holds "" is therefore ignored, and the field stays "".
			If Value <> Me._Title Then


				Dim bCancel As Boolean = False
				Me.PropertyChange(Me, "Title", Value, Me._Title, bCancel)
				If bCancel = False Then _IsDirty = True : Me._Title = Value : Validate()

			End If
		End Set
	End Property

	<XmlAttribute("Description"), Description("")> _
	Public Property Description() As String
		Get
			Return _Description
		End Get
		Set(ByVal Value As String)
			If Value <> Me._Description Then


				Dim bCancel As Boolean = False
				Me.PropertyChange(Me, "Description", Value, Me._Description, bCancel)
				If bCancel = False Then _IsDirty = True : Me._Description = Value : Validate()

			End If
		End Set
	End Property

	<XmlAttribute("PortalID"), Description("")> _
	Public Property PortalID() As Integer
		Get
			Return _PortalID
		End Get
		Set(ByVal Value As Integer)
			If Value <> Me._PortalID Then


				Dim bCancel As Boolean = False
				Me.PropertyChange(Me, "PortalID", Value, Me._PortalID, bCancel)
				If bCancel = False Then _IsDirty = True : Me._PortalID = Value : Validate()

			End If
		End Set
	End Property

	<XmlAttribute("Release"), Description("")> _
	Public Property Release() As Integer
		Get
			Return _Release
		End Get
		Set(ByVal Value As Integer)
			If Value <> Me._Release Then


				Dim bCancel As Boolean = False
				Me.PropertyChange(Me, "Release", Value, Me._Release, bCancel)
				If bCancel = False Then _IsDirty = True : Me._Release = Value : Validate()

			End If
		End Set
	End Property

	<XmlAttribute("LastUpdated"), _
	 Description("The last time the record was updated")> _
	Public Property LastUpdated() As Date
		Get
			Return _LastUpdated
		End Get
		Set(ByVal Value As Date)
			' Editing other properties does not touch this value. It changes only when set here,
			' or when Fill, a constructor or one of the From methods loads it.
			If Value <> Me._LastUpdated Then


				Dim bCancel As Boolean = False
				Me.PropertyChange(Me, "LastUpdated", Value, Me._LastUpdated, bCancel)
				If bCancel = False Then _IsDirty = True : Me._LastUpdated = Value : Validate()

			End If
		End Set
	End Property

	<XmlAttribute("DeskTopStart"), Description("")> _
	Public Property DeskTopStart() As String
		Get
			Return _DeskTopStart
		End Get
		Set(ByVal Value As String)
			If Value <> Me._DeskTopStart Then


				Dim bCancel As Boolean = False
				Me.PropertyChange(Me, "DeskTopStart", Value, Me._DeskTopStart, bCancel)
				If bCancel = False Then _IsDirty = True : Me._DeskTopStart = Value : Validate()

			End If
		End Set
	End Property

	<XmlAttribute("MobileStart"), Description("")> _
	Public Property MobileStart() As String
		Get
			Return _MobileStart
		End Get
		Set(ByVal Value As String)
			If Value <> Me._MobileStart Then


				Dim bCancel As Boolean = False
				Me.PropertyChange(Me, "MobileStart", Value, Me._MobileStart, bCancel)
				If bCancel = False Then _IsDirty = True : Me._MobileStart = Value : Validate()

			End If
		End Set
	End Property

	<XmlAttribute("DefaultSkinsID"), Description("")> _
	Public Property DefaultSkinsID() As Integer
		Get
			Return _DefaultSkinsID
		End Get
		Set(ByVal Value As Integer)
			If Value <> Me._DefaultSkinsID Then


				Dim bCancel As Boolean = False
				Me.PropertyChange(Me, "DefaultSkinsID", Value, Me._DefaultSkinsID, bCancel)
				If bCancel = False Then _IsDirty = True : Me._DefaultSkinsID = Value : Validate()

			End If
		End Set
	End Property

	<XmlAttribute("PageTop"), Description("")> _
	Public Property PageTop() As Integer
		Get
			Return _PageTop
		End Get
		Set(ByVal Value As Integer)
			If Value <> Me._PageTop Then


				Dim bCancel As Boolean = False
				Me.PropertyChange(Me, "PageTop", Value, Me._PageTop, bCancel)
				If bCancel = False Then _IsDirty = True : Me._PageTop = Value : Validate()

			End If
		End Set
	End Property

	<XmlAttribute("PageOnLoad"), Description("")> _
	Public Property PageOnLoad() As String
		Get
			Return _PageOnLoad
		End Get
		Set(ByVal Value As String)
			If Value <> Me._PageOnLoad Then


				Dim bCancel As Boolean = False
				Me.PropertyChange(Me, "PageOnLoad", Value, Me._PageOnLoad, bCancel)
				If bCancel = False Then _IsDirty = True : Me._PageOnLoad = Value : Validate()

			End If
		End Set
	End Property

	<XmlAttribute("PageOnRefresh"), Description("")> _
	Public Property PageOnRefresh() As String
		Get
			Return _PageOnRefresh
		End Get
		Set(ByVal Value As String)
			If Value <> Me._PageOnRefresh Then


				Dim bCancel As Boolean = False
				Me.PropertyChange(Me, "PageOnRefresh", Value, Me._PageOnRefresh, bCancel)
				If bCancel = False Then _IsDirty = True : Me._PageOnRefresh = Value : Validate()

			End If
		End Set
	End Property

	<XmlAttribute("LayoutSrc"), Description("")> _
	Public Property LayoutSrc() As String
		Get
			Return _LayoutSrc
		End Get
		Set(ByVal Value As String)
			If Value <> Me._LayoutSrc Then


				Dim bCancel As Boolean = False
				Me.PropertyChange(Me, "LayoutSrc", Value, Me._LayoutSrc, bCancel)
				If bCancel = False Then _IsDirty = True : Me._LayoutSrc = Value : Validate()

			End If
		End Set
	End Property

	<XmlAttribute("fGUID"), Description("")> _
	Public Property fGUID() As String
		Get
			Return _fGUID
		End Get
		Set(ByVal Value As String)
			If Value <> Me._fGUID Then


				Dim bCancel As Boolean = False
				Me.PropertyChange(Me, "fGUID", Value, Me._fGUID, bCancel)
				If bCancel = False Then _IsDirty = True : Me._fGUID = Value : Validate()

			End If
		End Set
	End Property

	<XmlAttribute("imgFile"), Description("")> _
	Public Property imgFile() As String
		Get
			Return _imgFile
		End Get
		Set(ByVal Value As String)
			If Value <> Me._imgFile Then


				Dim bCancel As Boolean = False
				Me.PropertyChange(Me, "imgFile", Value, Me._imgFile, bCancel)
				If bCancel = False Then _IsDirty = True : Me._imgFile = Value : Validate()

			End If
		End Set
	End Property


	''' <summary>
	''' When objFaces is Nothing, the result holds one row built from this instance. Otherwise it
	''' holds one row per array element, read through each element's public properties. The result
	''' is Nothing if the table cannot be created or any row fails.
	''' </summary>
	Public Function ToDataSet(Optional ByRef objFaces() As Faces = Nothing) As DataSet
		Try
			Dim dsFaces As DataSet
			' CreateDataset both assigns dsFaces ByRef and reports success. When it fails, control
			' falls through to the final Return Nothing.
			If CreateDataset(dsFaces) Then
				If objFaces Is Nothing Then
					Dim drFaces As DataRow = dsFaces.Tables("Faces").NewRow()
					drFaces("IDFaces") = Me._IDFaces

					drFaces("CreatedByUsersID") = Me._CreatedByUsersID

					drFaces("CreatedDate") = Me._CreatedDate

					drFaces("Title") = Me._Title

					drFaces("Description") = Me._Description

					drFaces("PortalID") = Me._PortalID

					drFaces("Release") = Me._Release

					drFaces("LastUpdated") = Me._LastUpdated

					drFaces("DeskTopStart") = Me._DeskTopStart

					drFaces("MobileStart") = Me._MobileStart

					drFaces("DefaultSkinsID") = Me._DefaultSkinsID

					drFaces("PageTop") = Me._PageTop

					drFaces("PageOnLoad") = Me._PageOnLoad

					drFaces("PageOnRefresh") = Me._PageOnRefresh

					drFaces("LayoutSrc") = Me._LayoutSrc

					drFaces("fGUID") = Me._fGUID

					drFaces("imgFile") = Me._imgFile

					' IDFaces is the table's primary key, so Rows.Add raises ConstraintException
					' if the array holds two records with the same id. An example is two new
					' records that both have id 0. A Nothing element raises
					' NullReferenceException.
					dsFaces.Tables("Faces").Rows.Add(drFaces)
				Else
					Dim mFaces As Faces
					Dim drFaces As DataRow
					For Each mFaces In objFaces
						drFaces = dsFaces.Tables("Faces").NewRow()
						' ID returns _IDFaces, so this matches the IDFaces value written in the
						' single-instance branch.
						drFaces("IDFaces") = mFaces.ID

						drFaces("CreatedByUsersID") = mFaces.CreatedByUsersID

						drFaces("CreatedDate") = mFaces.CreatedDate

						drFaces("Title") = mFaces.Title

						drFaces("Description") = mFaces.Description

						drFaces("PortalID") = mFaces.PortalID

						drFaces("Release") = mFaces.Release

						drFaces("LastUpdated") = mFaces.LastUpdated

						drFaces("DeskTopStart") = mFaces.DeskTopStart

						drFaces("MobileStart") = mFaces.MobileStart

						drFaces("DefaultSkinsID") = mFaces.DefaultSkinsID

						drFaces("PageTop") = mFaces.PageTop

						drFaces("PageOnLoad") = mFaces.PageOnLoad

						drFaces("PageOnRefresh") = mFaces.PageOnRefresh

						drFaces("LayoutSrc") = mFaces.LayoutSrc

						drFaces("fGUID") = mFaces.fGUID

						drFaces("imgFile") = mFaces.imgFile

						dsFaces.Tables("Faces").Rows.Add(drFaces)
					Next
				End If
				Return dsFaces
			End If
		Catch ex As Exception
			' When ThrowErrors is set, the exception goes to RaiseError. Otherwise it is published
			' through the Exception Management Application Block and processing continues to the
			' return below.
			If ThrowErrors Then
				RaiseError(Me, ex)
			Else
				ExceptionManager.Publish(ex)
			End If

		End Try
		' Reached after any handled exception, or when CreateDataset reported failure.
		Return Nothing
	End Function

	''' <summary>
	''' Reads the table at TableIndex. With objFaces Nothing, the first row goes into this
	''' instance's fields. Otherwise objFaces is replaced by a new array with one element per row.
	''' It returns False for a Nothing DataSet, an empty table or any exception.
	''' </summary>
	Public Function FromDataSet(ByRef dsFaces As DataSet, Optional ByRef objFaces() As Faces = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
		If dsFaces Is Nothing Then Return False
		Dim blnResults As Boolean = True
		Try
			' A new DataView on the table shows current rows in table order, so deleted rows are
			' neither counted nor loaded. An out-of-range TableIndex throws and is handled below.
			Dim dvFaces As DataView = New DataView(dsFaces.Tables(TableIndex))
			Dim i As Integer
			If dvFaces.Count > 0 Then
				i = 0
				If objFaces Is Nothing Then
					Dim drvFaces As DataRowView = dvFaces.Item(0)
					' Fields are assigned directly, so no events fire, Validate is not run and the
					' dirty flag is unchanged. A DBNull column makes the conversion throw, and the
					' fields assigned before it keep their new values.
					Me._IDFaces = drvFaces("IDFaces")
					Me._CreatedByUsersID = drvFaces("CreatedByUsersID")
					Me._CreatedDate = drvFaces("CreatedDate")
					Me._Title = drvFaces("Title")
					Me._Description = drvFaces("Description")
					Me._PortalID = drvFaces("PortalID")
					Me._Release = drvFaces("Release")
					Me._LastUpdated = drvFaces("LastUpdated")
					Me._DeskTopStart = drvFaces("DeskTopStart")
					Me._MobileStart = drvFaces("MobileStart")
					Me._DefaultSkinsID = drvFaces("DefaultSkinsID")
					Me._PageTop = drvFaces("PageTop")
					Me._PageOnLoad = drvFaces("PageOnLoad")
					Me._PageOnRefresh = drvFaces("PageOnRefresh")
					Me._LayoutSrc = drvFaces("LayoutSrc")
					Me._fGUID = drvFaces("fGUID")
					Me._imgFile = drvFaces("imgFile")
				Else
					' ReDim without Preserve discards whatever the caller passed in. For example,
					' three rows give objFaces(2), with indexes 0 to 2 filled in view order.
					ReDim objFaces(dvFaces.Count - 1)
					Dim drvFaces As DataRowView
					For Each drvFaces In dvFaces

						' Each element is a fresh instance filled through Fill. The elements
						' therefore start clean and bypass change notification, just like the
						' single-row load.
						objFaces(i) = New Faces()
						objFaces(i).Fill(drvFaces("IDFaces"), drvFaces("CreatedByUsersID"), drvFaces("CreatedDate"), drvFaces("Title"), drvFaces("Description"), drvFaces("PortalID"), drvFaces("Release"), drvFaces("LastUpdated"), drvFaces("DeskTopStart"), drvFaces("MobileStart"), drvFaces("DefaultSkinsID"), drvFaces("PageTop"), drvFaces("PageOnLoad"), drvFaces("PageOnRefresh"), drvFaces("LayoutSrc"), drvFaces("fGUID"), drvFaces("imgFile"))
						i = i + 1
					Next
				End If
			Else
				' An empty table clears the caller's array and reports False, but leaves this
				' instance's own fields unchanged.
				objFaces = Nothing
				blnResults = False
			End If
		Catch ex As Exception
			If ThrowErrors Then
				RaiseError(Me, ex)
			Else
				ExceptionManager.Publish(ex)
			End If
			' Any exception, including a missing column or a DBNull value, makes the method report
			' False even if some rows or fields were already loaded.
			blnResults = False
		End Try
		Return blnResults
	End Function

	''' <summary>
	''' Builds the schema that ToDataSet fills and FromDataSet expects: one table named Faces with
	''' seventeen typed columns named exactly like the fields. A new DataSet replaces whatever
	''' dsFaces referred to.
	''' </summary>
	Public Function CreateDataset(ByRef dsFaces As DataSet) As Boolean
		Dim blnResults As Boolean = True
		Try
			dsFaces = New DataSet()
			Dim dtFaces As DataTable = dsFaces.Tables.Add("Faces")
			' The id column is kept in a variable because it becomes the primary key once all the
			' other columns exist.
			Dim IDFaces As DataColumn = dtFaces.Columns.Add("IDFaces", System.Type.GetType("System.Int32"))

			dtFaces.Columns.Add("CreatedByUsersID", System.Type.GetType("System.Int32"))

			dtFaces.Columns.Add("CreatedDate", System.Type.GetType("System.DateTime"))

			dtFaces.Columns.Add("Title", System.Type.GetType("System.String"))

			dtFaces.Columns.Add("Description", System.Type.GetType("System.String"))

			dtFaces.Columns.Add("PortalID", System.Type.GetType("System.Int32"))

			dtFaces.Columns.Add("Release", System.Type.GetType("System.Int32"))

			dtFaces.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))

			dtFaces.Columns.Add("DeskTopStart", System.Type.GetType("System.String"))

			dtFaces.Columns.Add("MobileStart", System.Type.GetType("System.String"))

			dtFaces.Columns.Add("DefaultSkinsID", System.Type.GetType("System.Int32"))

			dtFaces.Columns.Add("PageTop", System.Type.GetType("System.Int32"))

			dtFaces.Columns.Add("PageOnLoad", System.Type.GetType("System.String"))

			dtFaces.Columns.Add("PageOnRefresh", System.Type.GetType("System.String"))

			dtFaces.Columns.Add("LayoutSrc", System.Type.GetType("System.String"))

			dtFaces.Columns.Add("fGUID", System.Type.GetType("System.String"))

			dtFaces.Columns.Add("imgFile", System.Type.GetType("System.String"))

			' As the primary key, IDFaces must be non-null and unique within the table, and
			' ToDataSet relies on this to reject duplicate ids.
			dtFaces.PrimaryKey = New DataColumn() {IDFaces}
		Catch ex As Exception
			If ThrowErrors Then
				RaiseError(Me, ex)
			Else
				ExceptionManager.Publish(ex)
			End If
			' On failure dsFaces may still point to a partly built DataSet, and only the False
			' result signals the problem.
			blnResults = False
		End Try
		Return blnResults
	End Function

	''' <summary>
	''' Creates an editable bag with CreatePropertyBag and loads each of its seventeen entries. The
	''' values come from objFaces when one is given, otherwise from this instance. It returns
	''' Nothing when the bag cannot be built or any value fails to load.
	''' </summary>
	Public Function ToPropertyBag(Optional ByRef objFaces As Faces = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
		Try
			Dim pbBag As beldaVan.Core.Support.PropertyBag
			' CreatePropertyBag both assigns pbBag ByRef and returns it, so a Nothing result means
			' its own error handling has already run.
			If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
			' Reads this instance's fields directly, while the other branch goes through objFaces'
			' public property getters. Both give the same values.
			If objFaces Is Nothing Then
				pbBag.Properties.Item("IDFaces").InitializeValues(Me._IDFaces)
				pbBag.Properties.Item("CreatedByUsersID").InitializeValues(Me._CreatedByUsersID)
				pbBag.Properties.Item("CreatedDate").InitializeValues(Me._CreatedDate)
				pbBag.Properties.Item("Title").InitializeValues(Me._Title)
				pbBag.Properties.Item("Description").InitializeValues(Me._Description)
				pbBag.Properties.Item("PortalID").InitializeValues(Me._PortalID)
				pbBag.Properties.Item("Release").InitializeValues(Me._Release)
				pbBag.Properties.Item("LastUpdated").InitializeValues(Me._LastUpdated)
				pbBag.Properties.Item("DeskTopStart").InitializeValues(Me._DeskTopStart)
				pbBag.Properties.Item("MobileStart").InitializeValues(Me._MobileStart)
				pbBag.Properties.Item("DefaultSkinsID").InitializeValues(Me._DefaultSkinsID)
				pbBag.Properties.Item("PageTop").InitializeValues(Me._PageTop)
				pbBag.Properties.Item("PageOnLoad").InitializeValues(Me._PageOnLoad)
				pbBag.Properties.Item("PageOnRefresh").InitializeValues(Me._PageOnRefresh)
				pbBag.Properties.Item("LayoutSrc").InitializeValues(Me._LayoutSrc)
				pbBag.Properties.Item("fGUID").InitializeValues(Me._fGUID)
				pbBag.Properties.Item("imgFile").InitializeValues(Me._imgFile)
			Else
				pbBag.Properties.Item("IDFaces").InitializeValues(objFaces.IDFaces)
				pbBag.Properties.Item("CreatedByUsersID").InitializeValues(objFaces.CreatedByUsersID)
				pbBag.Properties.Item("CreatedDate").InitializeValues(objFaces.CreatedDate)
				pbBag.Properties.Item("Title").InitializeValues(objFaces.Title)
				pbBag.Properties.Item("Description").InitializeValues(objFaces.Description)
				pbBag.Properties.Item("PortalID").InitializeValues(objFaces.PortalID)
				pbBag.Properties.Item("Release").InitializeValues(objFaces.Release)
				pbBag.Properties.Item("LastUpdated").InitializeValues(objFaces.LastUpdated)
				pbBag.Properties.Item("DeskTopStart").InitializeValues(objFaces.DeskTopStart)
				pbBag.Properties.Item("MobileStart").InitializeValues(objFaces.MobileStart)
				pbBag.Properties.Item("DefaultSkinsID").InitializeValues(objFaces.DefaultSkinsID)
				pbBag.Properties.Item("PageTop").InitializeValues(objFaces.PageTop)
				pbBag.Properties.Item("PageOnLoad").InitializeValues(objFaces.PageOnLoad)
				pbBag.Properties.Item("PageOnRefresh").InitializeValues(objFaces.PageOnRefresh)
				pbBag.Properties.Item("LayoutSrc").InitializeValues(objFaces.LayoutSrc)
				pbBag.Properties.Item("fGUID").InitializeValues(objFaces.fGUID)
				pbBag.Properties.Item("imgFile").InitializeValues(objFaces.imgFile)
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
	''' Loads the row at RowIndex of table TableIndex into a new editable bag. For example, a table
	''' with 2 rows and RowIndex 2 fails the Count &gt; RowIndex test, so the bag comes back with
	''' its specs but no loaded values.
	''' </summary>
	Public Function ToPropertyBag(ByRef dsFaces As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
		Dim pbBag As beldaVan.Core.Support.PropertyBag
		' A Nothing DataSet still yields an empty bag. It is built with default arguments, so
		' DefaultProperty becomes "IDFaces" and the caller's DefaultProperty and DisplayProperty
		' are ignored.
		If dsFaces Is Nothing Then Return CreatePropertyBag(pbBag)
		Dim blnResults As Boolean = True
		Try
			If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
			Dim dvFaces As New DataView(dsFaces.Tables(TableIndex))
			If dvFaces.Count > RowIndex Then
				' A negative RowIndex passes the Count test but makes Item throw, and the Catch
				' block then returns Nothing.
				Dim drvFaces As DataRowView = dvFaces.Item(RowIndex)
				pbBag.Properties.Item("IDFaces").InitializeValues(drvFaces("IDFaces"))
				pbBag.Properties.Item("CreatedByUsersID").InitializeValues(drvFaces("CreatedByUsersID"))
				pbBag.Properties.Item("CreatedDate").InitializeValues(drvFaces("CreatedDate"))
				pbBag.Properties.Item("Title").InitializeValues(drvFaces("Title"))
				pbBag.Properties.Item("Description").InitializeValues(drvFaces("Description"))
				pbBag.Properties.Item("PortalID").InitializeValues(drvFaces("PortalID"))
				pbBag.Properties.Item("Release").InitializeValues(drvFaces("Release"))
				pbBag.Properties.Item("LastUpdated").InitializeValues(drvFaces("LastUpdated"))
				pbBag.Properties.Item("DeskTopStart").InitializeValues(drvFaces("DeskTopStart"))
				pbBag.Properties.Item("MobileStart").InitializeValues(drvFaces("MobileStart"))
				pbBag.Properties.Item("DefaultSkinsID").InitializeValues(drvFaces("DefaultSkinsID"))
				pbBag.Properties.Item("PageTop").InitializeValues(drvFaces("PageTop"))
				pbBag.Properties.Item("PageOnLoad").InitializeValues(drvFaces("PageOnLoad"))
				pbBag.Properties.Item("PageOnRefresh").InitializeValues(drvFaces("PageOnRefresh"))
				pbBag.Properties.Item("LayoutSrc").InitializeValues(drvFaces("LayoutSrc"))
				pbBag.Properties.Item("fGUID").InitializeValues(drvFaces("fGUID"))
				pbBag.Properties.Item("imgFile").InitializeValues(drvFaces("imgFile"))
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
	''' Works like the DataSet overload of ToPropertyBag, but the bag comes from CreatePreviewBag
	''' with IsReadOnly True, so the result is a read-only preview of one row.
	''' </summary>
	Public Function ToPreviewBag(ByRef dsFaces As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
		Dim pbBag As beldaVan.Core.Support.PropertyBag
		' A Nothing DataSet returns the editable layout from CreatePropertyBag rather than a
		' preview layout.
		If dsFaces Is Nothing Then Return CreatePropertyBag(pbBag)
		Dim blnResults As Boolean = True
		Try
			If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
			Dim dvFaces As New DataView(dsFaces.Tables(TableIndex))
			If dvFaces.Count > RowIndex Then
				Dim drvFaces As DataRowView = dvFaces.Item(RowIndex)
				pbBag.Properties.Item("IDFaces").InitializeValues(drvFaces("IDFaces"))
				pbBag.Properties.Item("CreatedByUsersID").InitializeValues(drvFaces("CreatedByUsersID"))
				pbBag.Properties.Item("CreatedDate").InitializeValues(drvFaces("CreatedDate"))
				pbBag.Properties.Item("Title").InitializeValues(drvFaces("Title"))
				pbBag.Properties.Item("Description").InitializeValues(drvFaces("Description"))
				pbBag.Properties.Item("PortalID").InitializeValues(drvFaces("PortalID"))
				pbBag.Properties.Item("Release").InitializeValues(drvFaces("Release"))
				pbBag.Properties.Item("LastUpdated").InitializeValues(drvFaces("LastUpdated"))
				pbBag.Properties.Item("DeskTopStart").InitializeValues(drvFaces("DeskTopStart"))
				pbBag.Properties.Item("MobileStart").InitializeValues(drvFaces("MobileStart"))
				pbBag.Properties.Item("DefaultSkinsID").InitializeValues(drvFaces("DefaultSkinsID"))
				pbBag.Properties.Item("PageTop").InitializeValues(drvFaces("PageTop"))
				pbBag.Properties.Item("PageOnLoad").InitializeValues(drvFaces("PageOnLoad"))
				pbBag.Properties.Item("PageOnRefresh").InitializeValues(drvFaces("PageOnRefresh"))
				pbBag.Properties.Item("LayoutSrc").InitializeValues(drvFaces("LayoutSrc"))
				pbBag.Properties.Item("fGUID").InitializeValues(drvFaces("fGUID"))
				pbBag.Properties.Item("imgFile").InitializeValues(drvFaces("imgFile"))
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
	''' Makes one read-only preview bag per row and returns a Hashtable whose keys are the bags.
	''' Each bag maps to a display value: the entry in aHash for that row's id when one exists,
	''' otherwise the row's Title.
	''' </summary>
	Public Function ToPreviewBags(ByRef dsFaces As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
		Dim aList As New Hashtable
		' A Nothing DataSet gives an empty table rather than Nothing.
		If dsFaces Is Nothing Then Return aList
		Try
			Dim dvFaces As New DataView(dsFaces.Tables(TableIndex))
			Dim drvFaces As DataRowView
			Dim pbBag As beldaVan.Core.Support.PropertyBag
			For Each drvFaces In dvFaces
				' A new bag is created for every row, so each key added below is a separate
				' object. If one bag cannot be built, the method returns Nothing and drops the
				' bags already collected.
				If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
				pbBag.Properties.Item("IDFaces").InitializeValues(drvFaces("IDFaces"))
				pbBag.Properties.Item("CreatedByUsersID").InitializeValues(drvFaces("CreatedByUsersID"))
				pbBag.Properties.Item("CreatedDate").InitializeValues(drvFaces("CreatedDate"))
				pbBag.Properties.Item("Title").InitializeValues(drvFaces("Title"))
				pbBag.Properties.Item("Description").InitializeValues(drvFaces("Description"))
				pbBag.Properties.Item("PortalID").InitializeValues(drvFaces("PortalID"))
				pbBag.Properties.Item("Release").InitializeValues(drvFaces("Release"))
				pbBag.Properties.Item("LastUpdated").InitializeValues(drvFaces("LastUpdated"))
				pbBag.Properties.Item("DeskTopStart").InitializeValues(drvFaces("DeskTopStart"))
				pbBag.Properties.Item("MobileStart").InitializeValues(drvFaces("MobileStart"))
				pbBag.Properties.Item("DefaultSkinsID").InitializeValues(drvFaces("DefaultSkinsID"))
				pbBag.Properties.Item("PageTop").InitializeValues(drvFaces("PageTop"))
				pbBag.Properties.Item("PageOnLoad").InitializeValues(drvFaces("PageOnLoad"))
				pbBag.Properties.Item("PageOnRefresh").InitializeValues(drvFaces("PageOnRefresh"))
				pbBag.Properties.Item("LayoutSrc").InitializeValues(drvFaces("LayoutSrc"))
				pbBag.Properties.Item("fGUID").InitializeValues(drvFaces("fGUID"))
				pbBag.Properties.Item("imgFile").InitializeValues(drvFaces("imgFile"))
				' The lookup key is the id converted to a string, for example 42 becomes "42". A
				' missing aHash, or an id it does not contain, falls back to the Title column.
				If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drvFaces("IDFaces"))) Then
					aList.Add(pbBag, aHash.Item(CStr(drvFaces("IDFaces"))).value)
				Else
					aList.Add(pbBag, drvFaces("Title"))
				End If
			Next
		Catch ex As Exception
			If ThrowErrors Then
				RaiseError(Me, ex)
			Else
				ExceptionManager.Publish(ex)
			End If
			' Any failure, including a missing column, discards the partly filled table and
			' returns an empty one.
			aList = New Hashtable
		End Try
		Return aList
	End Function

	''' <summary>
	''' Copies the bag's seventeen values into this instance, or into objFaces when one is given or
	''' created. It returns False for a Nothing bag or any failed read, and True otherwise.
	''' </summary>
	Public Function FromPropertyBag(ByRef pbFaces As beldaVan.Core.Support.PropertyBag, Optional ByRef objFaces As Faces = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
		If pbFaces Is Nothing Then Return False
		Dim blnResults As Boolean = True
		Try
			' With CreateIfNothing set and no target given, a new Faces is created and returned to
			' the caller ByRef. This instance is then left unchanged.
			If CreateIfNothing And objFaces Is Nothing Then
				objFaces = New Faces()
			End If
			' Writing into this instance sets the fields directly, with no events, no Validate
			' call and no dirty flag. Writing into objFaces goes through its setters, so every
			' change there can be vetoed and marks that record dirty.
			If objFaces Is Nothing Then
				Me._IDFaces = pbFaces.Properties.Item("IDFaces").Value
				' CreatedByUsersID, PortalID and DefaultSkinsID are read with RawValue.ToInt32().
				' All other entries take Value and are converted implicitly on assignment.
				Me._CreatedByUsersID = pbFaces.Properties.Item("CreatedByUsersID").RawValue.ToInt32()
				Me._CreatedDate = pbFaces.Properties.Item("CreatedDate").Value
				Me._Title = pbFaces.Properties.Item("Title").Value
				Me._Description = pbFaces.Properties.Item("Description").Value
				Me._PortalID = pbFaces.Properties.Item("PortalID").RawValue.ToInt32()
				Me._Release = pbFaces.Properties.Item("Release").Value
				Me._LastUpdated = pbFaces.Properties.Item("LastUpdated").Value
				Me._DeskTopStart = pbFaces.Properties.Item("DeskTopStart").Value
				Me._MobileStart = pbFaces.Properties.Item("MobileStart").Value
				Me._DefaultSkinsID = pbFaces.Properties.Item("DefaultSkinsID").RawValue.ToInt32()
				Me._PageTop = pbFaces.Properties.Item("PageTop").Value
				Me._PageOnLoad = pbFaces.Properties.Item("PageOnLoad").Value
				Me._PageOnRefresh = pbFaces.Properties.Item("PageOnRefresh").Value
				Me._LayoutSrc = pbFaces.Properties.Item("LayoutSrc").Value
				Me._fGUID = pbFaces.Properties.Item("fGUID").Value
				Me._imgFile = pbFaces.Properties.Item("imgFile").Value
			Else
				' This goes through the ID setter. A listener that vetoes the change leaves the
				' old id in place, and the method still returns True.
				objFaces.IDFaces = pbFaces.Properties.Item("IDFaces").Value
				objFaces.CreatedByUsersID = pbFaces.Properties.Item("CreatedByUsersID").RawValue.ToInt32()
				objFaces.CreatedDate = pbFaces.Properties.Item("CreatedDate").Value
				objFaces.Title = pbFaces.Properties.Item("Title").Value
				objFaces.Description = pbFaces.Properties.Item("Description").Value
				objFaces.PortalID = pbFaces.Properties.Item("PortalID").RawValue.ToInt32()
				objFaces.Release = pbFaces.Properties.Item("Release").Value
				objFaces.LastUpdated = pbFaces.Properties.Item("LastUpdated").Value
				objFaces.DeskTopStart = pbFaces.Properties.Item("DeskTopStart").Value
				objFaces.MobileStart = pbFaces.Properties.Item("MobileStart").Value
				objFaces.DefaultSkinsID = pbFaces.Properties.Item("DefaultSkinsID").RawValue.ToInt32()
				objFaces.PageTop = pbFaces.Properties.Item("PageTop").Value
				objFaces.PageOnLoad = pbFaces.Properties.Item("PageOnLoad").Value
				objFaces.PageOnRefresh = pbFaces.Properties.Item("PageOnRefresh").Value
				objFaces.LayoutSrc = pbFaces.Properties.Item("LayoutSrc").Value
				objFaces.fGUID = pbFaces.Properties.Item("fGUID").Value
				objFaces.imgFile = pbFaces.Properties.Item("imgFile").Value
			End If
		Catch ex As Exception
			If ThrowErrors Then
				RaiseError(Me, ex)
			Else
				ExceptionManager.Publish(ex)
			End If
			' A failure partway through leaves the fields copied before it in place.
			blnResults = False
		End Try
		Return blnResults
	End Function

	''' <summary>
	''' Builds an editable bag with one spec per field, in field order. Each spec takes its title,
	''' category and description from the Properties entry that LoadProperties registers under the
	''' same key, so a missing entry fails the whole build and the method returns Nothing.
	''' </summary>
	Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
		Try
			pbBag = New beldaVan.Core.Support.PropertyBag
			Dim pSpec As beldaVan.Core.Support.PropertySpec

			' The id spec is always read-only. It is flagged before being added, so no caller can
			' edit the key through this bag.
			pSpec = New beldaVan.Core.Support.PropertySpec("IDFaces", Me.Properties("IDFaces").Title, GetType(System.Int32), Me.Properties("IDFaces").Category, Me.Properties("IDFaces").Description)
			pSpec.IsReadOnly = True
			' DisplayProperty is passed through even when it is Nothing, while DefaultProperty
			' falls back to "IDFaces".
			pbBag.DisplayProperty = DisplayProperty
			If DefaultProperty Is Nothing Then
				pbBag.DefaultProperty = "IDFaces"
			Else
				pbBag.DefaultProperty = DefaultProperty
			End If
			pbBag.Properties.Add(pSpec)

			' The creator field uses PropertyUserSpec, not the plain PropertySpec used for the
			' other integer fields.
			pSpec = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Me.Properties("CreatedByUsersID").Title, GetType(System.Int32), Me.Properties("CreatedByUsersID").Category, Me.Properties("CreatedByUsersID").Description)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertySpec("CreatedDate", Me.Properties("CreatedDate").Title, GetType(System.DateTime), Me.Properties("CreatedDate").Category, Me.Properties("CreatedDate").Description)
			pbBag.Properties.Add(pSpec)

			' String fields use PropertyTextSpec with an empty string and a number that differs
			' per field, for example 150 here and 2000 for Description.
			pSpec = New beldaVan.Core.Support.PropertyTextSpec("Title", Me.Properties("Title").Title, GetType(System.String), Me.Properties("Title").Category, Me.Properties("Title").Description, "", 150)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertyTextSpec("Description", Me.Properties("Description").Title, GetType(System.String), Me.Properties("Description").Category, Me.Properties("Description").Description, "", 2000)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(System.Int32), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertySpec("Release", Me.Properties("Release").Title, GetType(System.Int32), Me.Properties("Release").Category, Me.Properties("Release").Description)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(System.DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertyTextSpec("DeskTopStart", Me.Properties("DeskTopStart").Title, GetType(System.String), Me.Properties("DeskTopStart").Category, Me.Properties("DeskTopStart").Description, "", 50)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertyTextSpec("MobileStart", Me.Properties("MobileStart").Title, GetType(System.String), Me.Properties("MobileStart").Category, Me.Properties("MobileStart").Description, "", 50)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertySpec("DefaultSkinsID", Me.Properties("DefaultSkinsID").Title, GetType(System.Int32), Me.Properties("DefaultSkinsID").Category, Me.Properties("DefaultSkinsID").Description)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertySpec("PageTop", Me.Properties("PageTop").Title, GetType(System.Int32), Me.Properties("PageTop").Category, Me.Properties("PageTop").Description)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertyTextSpec("PageOnLoad", Me.Properties("PageOnLoad").Title, GetType(System.String), Me.Properties("PageOnLoad").Category, Me.Properties("PageOnLoad").Description, "", 50)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertyTextSpec("PageOnRefresh", Me.Properties("PageOnRefresh").Title, GetType(System.String), Me.Properties("PageOnRefresh").Category, Me.Properties("PageOnRefresh").Description, "", 50)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertyTextSpec("LayoutSrc", Me.Properties("LayoutSrc").Title, GetType(System.String), Me.Properties("LayoutSrc").Category, Me.Properties("LayoutSrc").Description, "", 400)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertyTextSpec("fGUID", Me.Properties("fGUID").Title, GetType(System.String), Me.Properties("fGUID").Category, Me.Properties("fGUID").Description, "", 40)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertyTextSpec("imgFile", Me.Properties("imgFile").Title, GetType(System.String), Me.Properties("imgFile").Category, Me.Properties("imgFile").Description, "", 400)
			pbBag.Properties.Add(pSpec)

		Catch ex As Exception
			If ThrowErrors Then
				RaiseError(Me, ex)
			Else
				ExceptionManager.Publish(ex)
			End If
			' Clearing the ByRef bag as well makes the caller's variable and the return value
			' agree on failure.
			pbBag = Nothing
		End Try
		Return pbBag
	End Function

	''' <summary>
	''' Matches CreatePropertyBag in names, types and order, so the same value-loading code works
	''' for both bags. The differences are that string fields use PropertyRoleSpec with True, and
	''' the whole bag is made read-only unless IsReadOnly is False.
	''' </summary>
	Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
		Try
			pbBag = New beldaVan.Core.Support.PropertyBag
			Dim pSpec As beldaVan.Core.Support.PropertySpec

			pSpec = New beldaVan.Core.Support.PropertySpec("IDFaces", Me.Properties("IDFaces").Title, GetType(System.Int32), Me.Properties("IDFaces").Category, Me.Properties("IDFaces").Description)
			pSpec.IsReadOnly = True
			pbBag.DisplayProperty = DisplayProperty
			If DefaultProperty Is Nothing Then
				pbBag.DefaultProperty = "IDFaces"
			Else
				pbBag.DefaultProperty = DefaultProperty
			End If
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Me.Properties("CreatedByUsersID").Title, GetType(System.Int32), Me.Properties("CreatedByUsersID").Category, Me.Properties("CreatedByUsersID").Description)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertySpec("CreatedDate", Me.Properties("CreatedDate").Title, GetType(System.DateTime), Me.Properties("CreatedDate").Category, Me.Properties("CreatedDate").Description)
			pbBag.Properties.Add(pSpec)

			' Every string field in the preview bag uses PropertyRoleSpec, while the integer and
			' date fields keep the same spec types as the editable bag.
			pSpec = New beldaVan.Core.Support.PropertyRoleSpec("Title", Me.Properties("Title").Title, GetType(System.String), Me.Properties("Title").Category, Me.Properties("Title").Description, True)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertyRoleSpec("Description", Me.Properties("Description").Title, GetType(System.String), Me.Properties("Description").Category, Me.Properties("Description").Description, True)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(System.Int32), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertySpec("Release", Me.Properties("Release").Title, GetType(System.Int32), Me.Properties("Release").Category, Me.Properties("Release").Description)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(System.DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertyRoleSpec("DeskTopStart", Me.Properties("DeskTopStart").Title, GetType(System.String), Me.Properties("DeskTopStart").Category, Me.Properties("DeskTopStart").Description, True)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertyRoleSpec("MobileStart", Me.Properties("MobileStart").Title, GetType(System.String), Me.Properties("MobileStart").Category, Me.Properties("MobileStart").Description, True)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertySpec("DefaultSkinsID", Me.Properties("DefaultSkinsID").Title, GetType(System.Int32), Me.Properties("DefaultSkinsID").Category, Me.Properties("DefaultSkinsID").Description)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertySpec("PageTop", Me.Properties("PageTop").Title, GetType(System.Int32), Me.Properties("PageTop").Category, Me.Properties("PageTop").Description)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertyRoleSpec("PageOnLoad", Me.Properties("PageOnLoad").Title, GetType(System.String), Me.Properties("PageOnLoad").Category, Me.Properties("PageOnLoad").Description, True)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertyRoleSpec("PageOnRefresh", Me.Properties("PageOnRefresh").Title, GetType(System.String), Me.Properties("PageOnRefresh").Category, Me.Properties("PageOnRefresh").Description, True)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertyRoleSpec("LayoutSrc", Me.Properties("LayoutSrc").Title, GetType(System.String), Me.Properties("LayoutSrc").Category, Me.Properties("LayoutSrc").Description, True)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertyRoleSpec("fGUID", Me.Properties("fGUID").Title, GetType(System.String), Me.Properties("fGUID").Category, Me.Properties("fGUID").Description, True)
			pbBag.Properties.Add(pSpec)

			pSpec = New beldaVan.Core.Support.PropertyRoleSpec("imgFile", Me.Properties("imgFile").Title, GetType(System.String), Me.Properties("imgFile").Category, Me.Properties("imgFile").Description, True)
			pbBag.Properties.Add(pSpec)

			' Applied only after all specs exist. The id spec stays read-only even when IsReadOnly
			' is False.
			pbBag.IsReadOnly = IsReadOnly
		Catch ex As Exception
			If ThrowErrors Then
				RaiseError(Me, ex)
			Else
				ExceptionManager.Publish(ex)
			End If
			' On any failure the caller gets Nothing both ByRef and as the result, which is what
			' ToPreviewBag and ToPreviewBags test for.
			pbBag = Nothing
		End Try
		Return pbBag
	End Function

	''' <summary>
	''' Registers one definition per field under the key that CreatePropertyBag and CreatePreviewBag
	''' look up. Renaming a field means changing the key here and in both bag builders.
	''' </summary>
	Protected Overrides Sub LoadProperties()
		Properties.Add("IDFaces", New beldaVan.Core.Support.PropertyDefinition("IDFaces"))
		Properties.Add("CreatedByUsersID", New beldaVan.Core.Support.PropertyDefinition("CreatedByUsersID"))
		Properties.Add("CreatedDate", New beldaVan.Core.Support.PropertyDefinition("CreatedDate"))
		' Title, Description, PortalID, Release and LastUpdated get an explicit title, description
		' and category. The other fields are registered by name only.
		Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title", "Title", "The title of the item", "General Information"))
		Properties.Add("Description", New beldaVan.Core.Support.PropertyDefinition("Description", "Description", "The description to be displayed for certain lists", "Display Information"))
		Properties.Add("PortalID", New beldaVan.Core.Support.PropertyDefinition("PortalID", "Portal", "The portal the item applies too", "Detailed Information"))
		Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
		Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
		Properties.Add("DeskTopStart", New beldaVan.Core.Support.PropertyDefinition("DeskTopStart"))
		Properties.Add("MobileStart", New beldaVan.Core.Support.PropertyDefinition("MobileStart"))
		Properties.Add("DefaultSkinsID", New beldaVan.Core.Support.PropertyDefinition("DefaultSkinsID"))
		Properties.Add("PageTop", New beldaVan.Core.Support.PropertyDefinition("PageTop"))
		Properties.Add("PageOnLoad", New beldaVan.Core.Support.PropertyDefinition("PageOnLoad"))
		Properties.Add("PageOnRefresh", New beldaVan.Core.Support.PropertyDefinition("PageOnRefresh"))
		Properties.Add("LayoutSrc", New beldaVan.Core.Support.PropertyDefinition("LayoutSrc"))
		Properties.Add("fGUID", New beldaVan.Core.Support.PropertyDefinition("fGUID"))
		Properties.Add("imgFile", New beldaVan.Core.Support.PropertyDefinition("imgFile"))
	End Sub

	''' <summary>
	''' Every conversion below ignores the provider argument. Reporting Object tells callers that no
	''' single primitive type represents the record.
	''' </summary>
	Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
		Return TypeCode.Object
	End Function

	''' <summary>
	''' The record counts as True only when its id is positive, so a new record with id 0, or a
	''' negative id, gives False.
	''' </summary>
	Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
		If _IDFaces > 0 Then
			Return True
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' Convert.ToByte raises OverflowException for ids outside 0 to 255, for example 300.
	''' </summary>
	Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
		Return Convert.ToByte(_IDFaces)
	End Function

	''' <summary>
	''' Gives the character whose code equals the id, for example 65 gives 'A'. Ids outside 0 to
	''' 65535 raise OverflowException.
	''' </summary>
	Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
		Return Convert.ToChar(_IDFaces)
	End Function

	''' <summary>
	''' The one conversion that does not use the id: it returns the LastUpdated timestamp.
	''' </summary>
	Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
		Return _LastUpdated
	End Function

	Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
		Return Convert.ToDecimal(_IDFaces)
	End Function

	Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
		Return Convert.ToDouble(_IDFaces)
	End Function

	''' <summary>
	''' Ids beyond the Int16 range, for example 40000, raise OverflowException.
	''' </summary>
	Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
		Return Convert.ToInt16(_IDFaces)
	End Function

	Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
		Return _IDFaces
	End Function

	Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
		Return Convert.ToInt64(_IDFaces)
	End Function

	''' <summary>
	''' Only ids from -128 to 127 convert; for example, 200 raises OverflowException.
	''' </summary>
	Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
		Return Convert.ToSByte(_IDFaces)
	End Function

	''' <summary>
	''' Single holds every integer exactly only up to 16,777,216, so a larger id such as 16,777,217
	''' comes back as 16,777,216.
	''' </summary>
	Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
		Return Convert.ToSingle(_IDFaces)
	End Function
	''' <summary>
	''' Gives the same digits as the parameterless ToString, for example "42".
	''' </summary>
	Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
		Return Convert.ToString(_IDFaces)
	End Function

	''' <summary>
	''' Converts the id itself. Asking for DateTime therefore raises InvalidCastException, even
	''' though ToDateTime returns LastUpdated, and asking for String gives the id as text.
	''' </summary>
	Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
		Return Convert.ChangeType(_IDFaces, conversionType)
	End Function

	''' <summary>
	''' The unsigned conversions raise OverflowException for any negative id, and ToUInt16 also does
	''' so above 65535.
	''' </summary>
	Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UInt16 Implements System.IConvertible.ToUInt16
		Return Convert.ToUInt16(_IDFaces)
	End Function

	Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInt32 Implements System.IConvertible.ToUInt32
		Return Convert.ToUInt32(_IDFaces)
	End Function

	Public Function ToUInt64(ByVal provider As System.IFormatProvider) As UInt64 Implements System.IConvertible.ToUInt64
		Return Convert.ToUInt64(_IDFaces)
	End Function


End Class
End Namespace
