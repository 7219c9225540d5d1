' Holds one title bar record of twenty typed values and converts it to and from a one-table
' DataSet, editable property bags and read-only preview bags. Each property setter sends a change
' through PropertyChange, which can cancel it. If the change goes ahead, the setter marks the
' object dirty and reruns Validate. The constructors, Fill and the single-object branches of the
' From methods write fields directly, so they raise no notice and leave the dirty flag alone.
' CreateDataset, CreatePropertyBag and CreatePreviewBag build the schemas the other methods fill,
' all keyed by the same twenty names that LoadProperties registers. Caught failures go to
' RaiseError or ExceptionManager depending on ThrowErrors.
Option Explicit On 

Imports beldaVan.Core.Support
Imports beldaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport
    ''' <summary>
    ''' Serializable, with the XML root named TitleBar. Each public property maps to an XML
    ''' attribute of the same name, except ID, which is excluded so the key is written once, as
    ''' IDTitleBar.
    ''' </summary>
    <Serializable(), System.Xml.Serialization.XmlRootAttribute("TitleBar")> _
    Public Class TitleBar
        Inherits Base
        Implements IConvertible

#Region " Private m_variables "

		''' <summary>
		''' Record key, zero until loaded or assigned. It is the DataSet primary key, the only field
		''' Equals and ToString use, and the source of every IConvertible conversion except
		''' ToDateTime.
		''' </summary>
		Private _IDTitleBar as Integer = 0

		''' <summary>
		''' Read from bags through RawValue.ToInt32 rather than CType on Value, and described in
		''' both bag schemas by a PropertyUserSpec instead of a plain PropertySpec.
		''' </summary>
		Private _CreatedByUsersID as Integer = 0

        ''' <summary>
        ''' Starts at 1 January 1970, so a record that was never loaded carries that date into any
        ''' DataSet row or bag built from it.
        ''' </summary>
        Private _CreatedDate as DateTime = #1/1/1970#

		''' <summary>
		''' Like CreatedByUsersID and PortalID, this is read from a bag through RawValue.ToInt32.
		''' </summary>
		Private _TitleTypeID as Integer = 0

		''' <summary>
		''' Besides being shown, this is the label ToPreviewBags stores for a row when aHash has no
		''' entry for that row's id.
		''' </summary>
		Private _Title as String = ""

		''' <summary>
		''' Any integer is stored, and the same value passes unchanged to the DataSet, the bags and
		''' XML.
		''' </summary>
		Private _txtAlign as Integer = 0

		Private _imageFile as String = ""

		Private _imgAlign as Integer = 0

		Private _Description as String = ""

		''' <summary>
		''' _ShowDesc, _ShowImage and _ShowTitle have no initializer, so a new instance starts with
		''' all three False.
		''' </summary>
		Private _ShowDesc as boolean

		Private _ShowImage as boolean

		Private _cssText as String = ""

		Private _cssDesc as String = ""

		Private _cssImage as String = ""

		Private _imgWidth as Integer = 0

		Private _tURL as String = ""

        Private _Release as Integer = 0

        ''' <summary>
        ''' Read from bags through RawValue.ToInt32, like the other two id-style integers.
        ''' </summary>
        Private _PortalID as Integer = 0

		''' <summary>
		''' Set to the clock time when the instance is created, so two fresh instances usually
		''' differ here. ToDateTime returns this field.
		''' </summary>
		Private _LastUpdated as DateTime = Now()

		Private _ShowTitle as boolean

#End Region

#Region " Construction "

        ''' <summary>
        ''' Sets _Valid to True every time, whatever the field values. Every setter, every
        ''' constructor and Fill call it, so the object reports valid after any change.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub

        ''' <summary>
        ''' Passes the table name TitleBar to Base and leaves every field at its initializer.
        ''' FromDataSet and FromPropertyBag create their instances this way before filling them.
        ''' </summary>
        Public Sub New()
            MyBase.New("TitleBar")
            Validate()
        End Sub

		''' <summary>
		''' Same as the parameterless form, but stores the supplied cache in Cache before Validate
		''' runs.
		''' </summary>
		Public Sub New(ByRef aCache as beldaVan.Cache.CacheManager)
			MyBase.New("TitleBar")
			Me.Cache = aCache
			Validate()
		End Sub

        ''' <summary>
        ''' Assigns all twenty fields straight from the arguments and skips the property setters. No
        ''' PropertyChange notice is raised and _IsDirty is not touched, so the new object does not
        ''' count as edited.
        ''' </summary>
        Public Sub New(ByVal IDTitleBar as Integer, ByVal CreatedByUsersID as Integer, ByVal CreatedDate as DateTime, ByVal TitleTypeID as Integer, ByVal Title as String, ByVal txtAlign as Integer, ByVal imageFile as String, ByVal imgAlign as Integer, ByVal Description as String, ByVal ShowDesc as boolean, ByVal ShowImage as boolean, ByVal cssText as String, ByVal cssDesc as String, ByVal cssImage as String, ByVal imgWidth as Integer, ByVal tURL as String, ByVal Release as Integer, ByVal PortalID as Integer, ByVal LastUpdated as DateTime, ByVal ShowTitle as boolean)
            MyBase.New("TitleBar")

            _IDTitleBar = IDTitleBar

            _CreatedByUsersID = CreatedByUsersID

            _CreatedDate = CreatedDate

            _TitleTypeID = TitleTypeID

            _Title = Title

            _txtAlign = txtAlign

            _imageFile = imageFile

            _imgAlign = imgAlign

            _Description = Description

            _ShowDesc = ShowDesc

            _ShowImage = ShowImage

            _cssText = cssText

            _cssDesc = cssDesc

            _cssImage = cssImage

            _imgWidth = imgWidth

            _tURL = tURL

            _Release = Release

            _PortalID = PortalID

            _LastUpdated = LastUpdated

            _ShowTitle = ShowTitle

            Validate()
        End Sub

        ''' <summary>
        ''' Overwrites every field of an existing instance the same way the full constructor does,
        ''' with no notices and no dirty marking. FromDataSet uses it to fill each element of the
        ''' caller's array.
        ''' </summary>
        Public Sub Fill(ByVal IDTitleBar as Integer, ByVal CreatedByUsersID as Integer, ByVal CreatedDate as DateTime, ByVal TitleTypeID as Integer, ByVal Title as String, ByVal txtAlign as Integer, ByVal imageFile as String, ByVal imgAlign as Integer, ByVal Description as String, ByVal ShowDesc as boolean, ByVal ShowImage as boolean, ByVal cssText as String, ByVal cssDesc as String, ByVal cssImage as String, ByVal imgWidth as Integer, ByVal tURL as String, ByVal Release as Integer, ByVal PortalID as Integer, ByVal LastUpdated as DateTime, ByVal ShowTitle as boolean)

            _IDTitleBar = IDTitleBar

            _CreatedByUsersID = CreatedByUsersID

            _CreatedDate = CreatedDate

            _TitleTypeID = TitleTypeID

            _Title = Title

            _txtAlign = txtAlign

            _imageFile = imageFile

            _imgAlign = imgAlign

            _Description = Description

            _ShowDesc = ShowDesc

            _ShowImage = ShowImage

            _cssText = cssText

            _cssDesc = cssDesc

            _cssImage = cssImage

            _imgWidth = imgWidth

            _tURL = tURL

            _Release = Release

            _PortalID = PortalID

            _LastUpdated = LastUpdated

            _ShowTitle = ShowTitle

            Validate()

        End Sub

#End Region

#Region " ToString "

        ''' <summary>
        ''' Returns the id as text, so id 42 gives "42". It is declared Overloads, not Overrides, so
        ''' only calls bound to TitleBar at compile time reach it. A call through an Object or Base
        ''' reference uses the inherited ToString.
        ''' </summary>
        Public Overloads Function ToString() As String
            Return _IDTitleBar.ToString
        End Function

#End Region

#Region " Equals "

        ''' <summary>
        ''' Equal only when obj has exactly this runtime type and the same IDTitleBar; a subclass
        ''' instance is never equal. All other fields are ignored, so two new instances that both
        ''' still have id 0 compare equal.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If (obj Is Nothing OrElse Not (Me.GetType Is obj.GetType)) Then
                Return False
            Else
                Return CType(obj, TitleBar).IDTitleBar = IDTitleBar
            End If
        End Function

#End Region

#Region " Properties "

		''' <summary>
		''' Hidden from XML and from property grids because IDTitleBar exposes the same field under
		''' its own name.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		<System.ComponentModel.Browsable(False)> _
        Public Overrides Property ID() As Integer
            Get
                Return _IDTitleBar
            End Get
            Set(ByVal Value As Integer)
                ' Every setter below repeats this pattern. An unchanged value returns at once with
                ' no notice. Otherwise PropertyChange receives the new value, the old value and a
                ' cancel flag, and only if cancel is still False afterwards does the setter mark
                ' the object dirty, replace the field and rerun Validate. The notice is named
                ' IDTitleBar, matching the public property and the DataSet column.
                If Not (Value = _IDTitleBar) Then
                    Dim cancel as Boolean = False
					PropertyChange(Me, "IDTitleBar", Value, _IDTitleBar, cancel)
                    ' A cancelled change leaves both the field and _IsDirty exactly as they were.
                    If Not cancel Then
                        _IsDirty = True
                        _IDTitleBar = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

		<System.ComponentModel.Description("The unique id assigned to the record"), System.Xml.Serialization.XmlAttribute("IDTitleBar")> _
		Public Property IDTitleBar() As Integer
			Get
				Return _IDTitleBar
			End Get
			Set(ByVal Value As Integer)
				' Delegates to ID so both names share one notification, dirty-marking and
				' validation path. A change made through either name is reported as IDTitleBar.
				Me.ID = Value
			End Set
		End Property

		''' <summary>
		''' The empty Description attribute means reflection-based grids show no help text. The bag
		''' builders instead take each description from the matching Properties entry.
		''' </summary>
		<System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("CreatedByUsersID")> _
		Public Property CreatedByUsersID() As Integer
			Get
				Return _CreatedByUsersID
			End Get
			Set(ByVal Value As Integer)
	            ' FromPropertyBag calls this setter when filling another object, feeding it the
	            ' value from RawValue.ToInt32.
	            If Not (Value = _CreatedByUsersID) Then
	                Dim cancel as Boolean = False
					PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, cancel)
	                If Not cancel Then
	                    _IsDirty = True
							_CreatedByUsersID = Value
	                    Validate()
	                End If
	            End If
			End Set
		End Property

		<System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("CreatedDate")> _
		Public Property CreatedDate() As DateTime
			Get
				Return _CreatedDate
			End Get
			Set(ByVal Value As DateTime)
	            ' DateTime equality compares ticks, so a value that differs only by a millisecond
	            ' still counts as a change and raises a notice.
	            If Not (Value = _CreatedDate) Then
	                Dim cancel as Boolean = False
					PropertyChange(Me, "CreatedDate", Value, _CreatedDate, cancel)
	                If Not cancel Then
	                    _IsDirty = True
							_CreatedDate = Value
	                    Validate()
	                End If
	            End If
			End Set
		End Property

		<System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("TitleTypeID")> _
		Public Property TitleTypeID() As Integer
			Get
				Return _TitleTypeID
			End Get
			Set(ByVal Value As Integer)
	            ' Any integer, including zero or a negative, is accepted and leaves the object
	            ' valid.
	            If Not (Value = _TitleTypeID) Then
	                Dim cancel as Boolean = False
					PropertyChange(Me, "TitleTypeID", Value, _TitleTypeID, cancel)
	                If Not cancel Then
	                    _IsDirty = True
							_TitleTypeID = Value
	                    Validate()
	                End If
	            End If
			End Set
		End Property

		<System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("Title")> _
		Public Property Title() As String
			Get
				Return _Title
			End Get
			Set(ByVal Value As String)
	            ' VB string equality treats Nothing and "" as equal. Assigning Nothing while the
	            ' title is "" is therefore ignored and the field keeps "". Assigning Nothing to a
	            ' non-empty title stores Nothing.
	            If Not (Value = _Title) Then
	                Dim cancel as Boolean = False
					PropertyChange(Me, "Title", Value, _Title, cancel)
	                If Not cancel Then
	                    _IsDirty = True
							_Title = Value
	                    Validate()
	                End If
	            End If
			End Set
		End Property

		<System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("txtAlign")> _
		Public Property txtAlign() As Integer
			Get
				Return _txtAlign
			End Get
			Set(ByVal Value As Integer)
	            ' The setter compares whole integers only, so 0 to 1 is a change, and setting 1
	            ' again is not.
	            If Not (Value = _txtAlign) Then
	                Dim cancel as Boolean = False
					PropertyChange(Me, "txtAlign", Value, _txtAlign, cancel)
	                If Not cancel Then
	                    _IsDirty = True
							_txtAlign = Value
	                    Validate()
	                End If
	            End If
			End Set
		End Property

		<System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("imageFile")> _
		Public Property imageFile() As String
			Get
				Return _imageFile
			End Get
			Set(ByVal Value As String)
	            ' The path is stored exactly as given. The setter does not check the file, and the
	            ' Nothing-versus-"" rule from Title applies here too.
	            If Not (Value = _imageFile) Then
	                Dim cancel as Boolean = False
					PropertyChange(Me, "imageFile", Value, _imageFile, cancel)
	                If Not cancel Then
	                    _IsDirty = True
							_imageFile = Value
	                    Validate()
	                End If
	            End If
			End Set
		End Property

		<System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("imgAlign")> _
		Public Property imgAlign() As Integer
			Get
				Return _imgAlign
			End Get
			Set(ByVal Value As Integer)
	            If Not (Value = _imgAlign) Then
	                Dim cancel as Boolean = False
					PropertyChange(Me, "imgAlign", Value, _imgAlign, cancel)
	                If Not cancel Then
	                    _IsDirty = True
							_imgAlign = Value
	                    Validate()
	                End If
	            End If
			End Set
		End Property

		<System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("Description")> _
		Public Property Description() As String
			Get
				Return _Description
			End Get
			Set(ByVal Value As String)
	            ' Text of any length is accepted; nothing in the setter trims or limits it.
	            If Not (Value = _Description) Then
	                Dim cancel as Boolean = False
					PropertyChange(Me, "Description", Value, _Description, cancel)
	                If Not cancel Then
	                    _IsDirty = True
							_Description = Value
	                    Validate()
	                End If
	            End If
			End Set
		End Property

		<System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("ShowDesc")> _
		Public Property ShowDesc() As boolean
			Get
				Return _ShowDesc
			End Get
			Set(ByVal Value As boolean)
	            ' Only a real flip raises a notice. Setting True twice in a row calls
	            ' PropertyChange once.
	            If Not (Value = _ShowDesc) Then
	                Dim cancel as Boolean = False
					PropertyChange(Me, "ShowDesc", Value, _ShowDesc, cancel)
	                If Not cancel Then
	                    _IsDirty = True
							_ShowDesc = Value
	                    Validate()
	                End If
	            End If
			End Set
		End Property

		<System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("ShowImage")> _
		Public Property ShowImage() As boolean
			Get
				Return _ShowImage
			End Get
			Set(ByVal Value As boolean)
	            If Not (Value = _ShowImage) Then
	                Dim cancel as Boolean = False
					PropertyChange(Me, "ShowImage", Value, _ShowImage, cancel)
	                If Not cancel Then
	                    _IsDirty = True
							_ShowImage = Value
	                    Validate()
	                End If
	            End If
			End Set
		End Property

		<System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("cssText")> _
		Public Property cssText() As String
			Get
				Return _cssText
			End Get
			Set(ByVal Value As String)
	            ' cssText, cssDesc and cssImage are stored as plain strings. The setter does not
	            ' parse them.
	            If Not (Value = _cssText) Then
	                Dim cancel as Boolean = False
					PropertyChange(Me, "cssText", Value, _cssText, cancel)
	                If Not cancel Then
	                    _IsDirty = True
							_cssText = Value
	                    Validate()
	                End If
	            End If
			End Set
		End Property

		<System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("cssDesc")> _
		Public Property cssDesc() As String
			Get
				Return _cssDesc
			End Get
			Set(ByVal Value As String)
	            If Not (Value = _cssDesc) Then
	                Dim cancel as Boolean = False
					PropertyChange(Me, "cssDesc", Value, _cssDesc, cancel)
	                If Not cancel Then
	                    _IsDirty = True
							_cssDesc = Value
	                    Validate()
	                End If
	            End If
			End Set
		End Property

		<System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("cssImage")> _
		Public Property cssImage() As String
			Get
				Return _cssImage
			End Get
			Set(ByVal Value As String)
	            If Not (Value = _cssImage) Then
	                Dim cancel as Boolean = False
					PropertyChange(Me, "cssImage", Value, _cssImage, cancel)
	                If Not cancel Then
	                    _IsDirty = True
							_cssImage = Value
	                    Validate()
	                End If
	            End If
			End Set
		End Property

		<System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("imgWidth")> _
		Public Property imgWidth() As Integer
			Get
				Return _imgWidth
			End Get
			Set(ByVal Value As Integer)
	            ' Starts at zero, and a negative width is stored as given.
	            If Not (Value = _imgWidth) Then
	                Dim cancel as Boolean = False
					PropertyChange(Me, "imgWidth", Value, _imgWidth, cancel)
	                If Not cancel Then
	                    _IsDirty = True
							_imgWidth = Value
	                    Validate()
	                End If
	            End If
			End Set
		End Property

		<System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("tURL")> _
		Public Property tURL() As String
			Get
				Return _tURL
			End Get
			Set(ByVal Value As String)
	            If Not (Value = _tURL) Then
	                Dim cancel as Boolean = False
					PropertyChange(Me, "tURL", Value, _tURL, cancel)
	                If Not cancel Then
	                    _IsDirty = True
							_tURL = Value
	                    Validate()
	                End If
	            End If
			End Set
		End Property

		<System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("Release")> _
		Public Property Release() As Integer
			Get
				Return _Release
			End Get
			Set(ByVal Value As Integer)
	            ' Any integer is kept, and only a different value marks the object dirty.
	            If Not (Value = _Release) Then
	                Dim cancel as Boolean = False
					PropertyChange(Me, "Release", Value, _Release, cancel)
	                If Not cancel Then
	                    _IsDirty = True
							_Release = Value
	                    Validate()
	                End If
	            End If
			End Set
		End Property

		<System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("PortalID")> _
		Public Property PortalID() As Integer
			Get
				Return _PortalID
			End Get
			Set(ByVal Value As Integer)
	            ' FromPropertyBag feeds this setter through RawValue.ToInt32 when it fills another
	            ' object.
	            If Not (Value = _PortalID) Then
	                Dim cancel as Boolean = False
					PropertyChange(Me, "PortalID", Value, _PortalID, cancel)
	                If Not cancel Then
	                    _IsDirty = True
							_PortalID = Value
	                    Validate()
	                End If
	            End If
			End Set
		End Property

        <System.ComponentModel.Description("The last time the record was updated"), System.Xml.Serialization.XmlAttribute("LastUpdated")> _
        Public Property LastUpdated() As DateTime
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As DateTime)
                ' Setting LastUpdated is an ordinary tracked change. Nothing in this class
                ' refreshes it when the other properties change.
                If Not (Value = _LastUpdated) Then
                    Dim cancel as Boolean = False
					PropertyChange(Me, "LastUpdated", Value, _LastUpdated, cancel)
                    If Not cancel Then
                        _IsDirty = True
						_LastUpdated = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

		<System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("ShowTitle")> _
		Public Property ShowTitle() As boolean
			Get
				Return _ShowTitle
			End Get
			Set(ByVal Value As boolean)
	            ' Like ShowDesc and ShowImage, this starts False and is only reported when its
	            ' value flips.
	            If Not (Value = _ShowTitle) Then
	                Dim cancel as Boolean = False
					PropertyChange(Me, "ShowTitle", Value, _ShowTitle, cancel)
	                If Not cancel Then
	                    _IsDirty = True
							_ShowTitle = Value
	                    Validate()
	                End If
	            End If
			End Set
		End Property

#End Region

#Region " To DataSet "

        ''' <summary>
        ''' Builds a fresh one-table DataSet. With no array, it writes one row from this instance's
        ''' fields. With an array, it writes one row per element in array order, reading each
        ''' through its public properties. Returns Nothing when the schema cannot be built or any
        ''' row fails.
        ''' </summary>
        Overloads Function ToDataSet(Optional ByRef objTitleBar as TitleBar() = Nothing) As DataSet

            Dim objDS as DataSet
            Dim objDR as DataRow, objData as TitleBar

            Try
                ' When ThrowErrors is off, CreateDataset reports failure as False instead of
                ' throwing, and the method then falls through to the final Return nothing.
                If CreateDataset(objDS) Then

                    If objTitleBar Is Nothing Then
                        objDR = objDS.Tables("TitleBar").NewRow
                        objDR("IDTitleBar") = _IDTitleBar
                        objDR("CreatedByUsersID") = _CreatedByUsersID
                        objDR("CreatedDate") = _CreatedDate
                        objDR("TitleTypeID") = _TitleTypeID
                        objDR("Title") = _Title
                        objDR("txtAlign") = _txtAlign
                        objDR("imageFile") = _imageFile
                        objDR("imgAlign") = _imgAlign
                        objDR("Description") = _Description
                        objDR("ShowDesc") = _ShowDesc
                        objDR("ShowImage") = _ShowImage
                        objDR("cssText") = _cssText
                        objDR("cssDesc") = _cssDesc
                        objDR("cssImage") = _cssImage
                        objDR("imgWidth") = _imgWidth
                        objDR("tURL") = _tURL
                        objDR("Release") = _Release
                        objDR("PortalID") = _PortalID
                        objDR("LastUpdated") = _LastUpdated
                        objDR("ShowTitle") = _ShowTitle
                        objDS.Tables("TitleBar").Rows.Add(objDR)
                    Else
                        ' IDTitleBar is the primary key, so two elements with the same id make
                        ' Rows.Add throw a ConstraintException, which is caught below. A Nothing
                        ' element fails on its first property read. An empty array gives a DataSet
                        ' whose table has no rows.
                        For Each objData in objTitleBar
                            objDR = objDS.Tables("TitleBar").NewRow
                            ' objData.ID and objData.IDTitleBar return the same field.
                            objDR("IDTitleBar") = objData.ID
                            objDR("CreatedByUsersID") = objData.CreatedByUsersID
                            objDR("CreatedDate") = objData.CreatedDate
                            objDR("TitleTypeID") = objData.TitleTypeID
                            objDR("Title") = objData.Title
                            objDR("txtAlign") = objData.txtAlign
                            objDR("imageFile") = objData.imageFile
                            objDR("imgAlign") = objData.imgAlign
                            objDR("Description") = objData.Description
                            objDR("ShowDesc") = objData.ShowDesc
                            objDR("ShowImage") = objData.ShowImage
                            objDR("cssText") = objData.cssText
                            objDR("cssDesc") = objData.cssDesc
                            objDR("cssImage") = objData.cssImage
                            objDR("imgWidth") = objData.imgWidth
                            objDR("tURL") = objData.tURL
                            objDR("Release") = objData.Release
                            objDR("PortalID") = objData.PortalID
                            objDR("LastUpdated") = objData.LastUpdated
                            objDR("ShowTitle") = objData.ShowTitle
                            objDS.Tables("TitleBar").Rows.Add(objDR)
                        Next
                    End If

                    Return objDS

                End If

            Catch ex as Exception

                ' With ThrowErrors on, the exception goes to RaiseError; otherwise
                ' ExceptionManager.Publish records it. Unless RaiseError throws, control then
                ' reaches Return nothing.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

            End Try

            Return nothing

        End Function

        ''' <summary>
        ''' Reads the table at TableIndex. If objTitleBar is left as Nothing, only the first row is
        ''' copied into this instance. If any array is passed, even an empty one, the caller's array
        ''' is reallocated to one element per row and each is filled through Fill. Returns True when
        ''' rows were read, and False for a Nothing DataSet, an empty table or any failure.
        ''' </summary>
        Function FromDataSet(ByRef dsTitleBar as DataSet, Optional ByRef objTitleBar as TitleBar() = Nothing, Optional TableIndex as Integer = 0) As Boolean

            Dim objDV as DataView, objDRV as DataRowView
            Dim blnHasData as Boolean = True, intCount as Integer

            If dsTitleBar Is Nothing Then
                Return False
            End If

            Try
                ' A DataView with no sort or filter lists the table's current rows in table order
                ' and leaves out deleted rows. An out-of-range TableIndex throws and is caught
                ' below.
                objDV = new DataView(dsTitleBar.Tables(TableIndex))
                If objDV.Count > 0 Then
                    intCount = 0
                    If objTitleBar Is Nothing Then
                        ' Fields are written directly, so no notices fire and the dirty flag is
                        ' untouched. Each CType needs a real value: a DBNull column throws
                        ' InvalidCastException, which is caught after the earlier fields have
                        ' already been overwritten.
                        objDRV = objDV(0)
                        _IDTitleBar = CType(objDRV("IDTitleBar"), Integer)
                        _CreatedByUsersID = CType(objDRV("CreatedByUsersID"), Integer)
                        _CreatedDate = CType(objDRV("CreatedDate"), DateTime)
                        _TitleTypeID = CType(objDRV("TitleTypeID"), Integer)
                        _Title = CType(objDRV("Title"), String)
                        _txtAlign = CType(objDRV("txtAlign"), Integer)
                        _imageFile = CType(objDRV("imageFile"), String)
                        _imgAlign = CType(objDRV("imgAlign"), Integer)
                        _Description = CType(objDRV("Description"), String)
                        _ShowDesc = CType(objDRV("ShowDesc"), Boolean)
                        _ShowImage = CType(objDRV("ShowImage"), Boolean)
                        _cssText = CType(objDRV("cssText"), String)
                        _cssDesc = CType(objDRV("cssDesc"), String)
                        _cssImage = CType(objDRV("cssImage"), String)
                        _imgWidth = CType(objDRV("imgWidth"), Integer)
                        _tURL = CType(objDRV("tURL"), String)
                        _Release = CType(objDRV("Release"), Integer)
                        _PortalID = CType(objDRV("PortalID"), Integer)
                        _LastUpdated = CType(objDRV("LastUpdated"), DateTime)
                        _ShowTitle = CType(objDRV("ShowTitle"), Boolean)

                    Else
                        ' Suppose New TitleBar() {} is passed for a three-row table: the caller's
                        ' variable becomes an array with indices 0 to 2. ReDim without Preserve
                        ' drops the old contents, and if a row fails, the later slots stay
                        ' Nothing.
                        ReDim objTitleBar(objDV.Count - 1)

                        For Each objDRV In objDV
                            objTitleBar(intCount) = New TitleBar
                            objTitleBar(intCount).Fill(CType(objDRV("IDTitleBar"), Integer), CType(objDRV("CreatedByUsersID"), Integer), CType(objDRV("CreatedDate"), DateTime), CType(objDRV("TitleTypeID"), Integer), CType(objDRV("Title"), String), CType(objDRV("txtAlign"), Integer), CType(objDRV("imageFile"), String), CType(objDRV("imgAlign"), Integer), CType(objDRV("Description"), String), CType(objDRV("ShowDesc"), Boolean), CType(objDRV("ShowImage"), Boolean), CType(objDRV("cssText"), String), CType(objDRV("cssDesc"), String), CType(objDRV("cssImage"), String), CType(objDRV("imgWidth"), Integer), CType(objDRV("tURL"), String), CType(objDRV("Release"), Integer), CType(objDRV("PortalID"), Integer), CType(objDRV("LastUpdated"), DateTime), CType(objDRV("ShowTitle"), Boolean))
                            intCount += 1                
                        Next
                    End If
                Else
                    ' Because the parameter is ByRef, an empty table sets the caller's array
                    ' variable itself to Nothing.
                    objTitleBar = nothing
                    blnHasData = False
                End If
            Catch ex as Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Any caught failure reports False, even when some rows were already copied into
                ' the array or this instance.
                blnHasData = False
            End Try

            Return blnHasData
        End Function

        ''' <summary>
        ''' Replaces the caller's DataSet with a new one holding a table named TitleBar with twenty
        ''' typed columns. The column names must match those ToDataSet and FromDataSet use. Returns
        ''' False only if building throws; the caller's variable then points at the partly built
        ''' DataSet.
        ''' </summary>
        Function CreateDataset(ByRef dsTitleBar as DataSet) As Boolean

            Dim blnSuccess as Boolean = True
            Dim objColumn as DataColumn
            Dim objTable as DataTable

            Try
                dsTitleBar = new DataSet
                objTable = dsTitleBar.Tables.Add("TitleBar")

                objColumn = objTable.Columns.Add("IDTitleBar", Type.GetType("System.Int32"))
                objTable.Columns.Add("CreatedByUsersID", Type.GetType("System.Int32"))
                objTable.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
                objTable.Columns.Add("TitleTypeID", Type.GetType("System.Int32"))
                objTable.Columns.Add("Title", Type.GetType("System.String"))
                objTable.Columns.Add("txtAlign", Type.GetType("System.Int32"))
                objTable.Columns.Add("imageFile", Type.GetType("System.String"))
                objTable.Columns.Add("imgAlign", Type.GetType("System.Int32"))
                objTable.Columns.Add("Description", Type.GetType("System.String"))
                objTable.Columns.Add("ShowDesc", Type.GetType("System.Boolean"))
                objTable.Columns.Add("ShowImage", Type.GetType("System.Boolean"))
                objTable.Columns.Add("cssText", Type.GetType("System.String"))
                objTable.Columns.Add("cssDesc", Type.GetType("System.String"))
                objTable.Columns.Add("cssImage", Type.GetType("System.String"))
                objTable.Columns.Add("imgWidth", Type.GetType("System.Int32"))
                objTable.Columns.Add("tURL", Type.GetType("System.String"))
                objTable.Columns.Add("Release", Type.GetType("System.Int32"))
                objTable.Columns.Add("PortalID", Type.GetType("System.Int32"))
                objTable.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
                objTable.Columns.Add("ShowTitle", Type.GetType("System.Boolean"))
                ' Making IDTitleBar the primary key also makes that column unique and non-null, so
                ' duplicate or missing ids are rejected when rows are added.
                objTable.PrimaryKey = new DataColumn() {objColumn}

            Catch ex as Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                blnSuccess = False
            End Try

            Return blnSuccess

        End Function

#End Region

#Region " To PropertyBag "

        ''' <summary>
        ''' Creates an editable bag and loads it from objTitleBar, or from this instance when none
        ''' is given. The function's own name is the result variable: CreatePropertyBag assigns the
        ''' new bag to it through ByRef. With no explicit Return on success, that bag is what the
        ''' caller receives. Any failure returns Nothing.
        ''' </summary>
        Overloads Function ToPropertyBag(Optional ByRef objTitleBar as TitleBar = Nothing, Optional DefaultProperty as String = Nothing, Optional DisplayProperty as String = Nothing) As PropertyBag

            Try
                ' DefaultProperty and DisplayProperty are passed through, so leaving
                ' DefaultProperty as Nothing makes IDTitleBar the default.
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If

                If objTitleBar Is Nothing Then
                    ToPropertyBag.Properties.Item("IDTitleBar").InitializeValues(_IDTitleBar)
                    ToPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                    ToPropertyBag.Properties.Item("CreatedDate").InitializeValues(_CreatedDate)
                    ToPropertyBag.Properties.Item("TitleTypeID").InitializeValues(_TitleTypeID)
                    ToPropertyBag.Properties.Item("Title").InitializeValues(_Title)
                    ToPropertyBag.Properties.Item("txtAlign").InitializeValues(_txtAlign)
                    ToPropertyBag.Properties.Item("imageFile").InitializeValues(_imageFile)
                    ToPropertyBag.Properties.Item("imgAlign").InitializeValues(_imgAlign)
                    ToPropertyBag.Properties.Item("Description").InitializeValues(_Description)
                    ToPropertyBag.Properties.Item("ShowDesc").InitializeValues(_ShowDesc)
                    ToPropertyBag.Properties.Item("ShowImage").InitializeValues(_ShowImage)
                    ToPropertyBag.Properties.Item("cssText").InitializeValues(_cssText)
                    ToPropertyBag.Properties.Item("cssDesc").InitializeValues(_cssDesc)
                    ToPropertyBag.Properties.Item("cssImage").InitializeValues(_cssImage)
                    ToPropertyBag.Properties.Item("imgWidth").InitializeValues(_imgWidth)
                    ToPropertyBag.Properties.Item("tURL").InitializeValues(_tURL)
                    ToPropertyBag.Properties.Item("Release").InitializeValues(_Release)
                    ToPropertyBag.Properties.Item("PortalID").InitializeValues(_PortalID)
                    ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(_LastUpdated)
                    ToPropertyBag.Properties.Item("ShowTitle").InitializeValues(_ShowTitle)
                Else
                    ' Values come through objTitleBar's public getters; this instance's own fields
                    ' are not read or changed in this branch.
                    ToPropertyBag.Properties.Item("IDTitleBar").InitializeValues(objTitleBar.IDTitleBar)
                    ToPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(objTitleBar.CreatedByUsersID)
                    ToPropertyBag.Properties.Item("CreatedDate").InitializeValues(objTitleBar.CreatedDate)
                    ToPropertyBag.Properties.Item("TitleTypeID").InitializeValues(objTitleBar.TitleTypeID)
                    ToPropertyBag.Properties.Item("Title").InitializeValues(objTitleBar.Title)
                    ToPropertyBag.Properties.Item("txtAlign").InitializeValues(objTitleBar.txtAlign)
                    ToPropertyBag.Properties.Item("imageFile").InitializeValues(objTitleBar.imageFile)
                    ToPropertyBag.Properties.Item("imgAlign").InitializeValues(objTitleBar.imgAlign)
                    ToPropertyBag.Properties.Item("Description").InitializeValues(objTitleBar.Description)
                    ToPropertyBag.Properties.Item("ShowDesc").InitializeValues(objTitleBar.ShowDesc)
                    ToPropertyBag.Properties.Item("ShowImage").InitializeValues(objTitleBar.ShowImage)
                    ToPropertyBag.Properties.Item("cssText").InitializeValues(objTitleBar.cssText)
                    ToPropertyBag.Properties.Item("cssDesc").InitializeValues(objTitleBar.cssDesc)
                    ToPropertyBag.Properties.Item("cssImage").InitializeValues(objTitleBar.cssImage)
                    ToPropertyBag.Properties.Item("imgWidth").InitializeValues(objTitleBar.imgWidth)
                    ToPropertyBag.Properties.Item("tURL").InitializeValues(objTitleBar.tURL)
                    ToPropertyBag.Properties.Item("Release").InitializeValues(objTitleBar.Release)
                    ToPropertyBag.Properties.Item("PortalID").InitializeValues(objTitleBar.PortalID)
                    ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(objTitleBar.LastUpdated)
                    ToPropertyBag.Properties.Item("ShowTitle").InitializeValues(objTitleBar.ShowTitle)
                End If

            Catch ex as Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Loads row RowIndex of table TableIndex into a new editable bag. A Nothing DataSet yields
        ''' an empty schema bag built without DefaultProperty or DisplayProperty, so its default is
        ''' IDTitleBar. A RowIndex at or past the row count returns the schema with no values
        ''' loaded. A negative one makes the view indexer throw, and Nothing is returned.
        ''' </summary>
        Overloads Function ToPropertyBag(ByRef dsTitleBar as DataSet, Optional RowIndex as Integer = 0, Optional TableIndex as Integer = 0, Optional DefaultProperty as String = Nothing, Optional DisplayProperty as String = Nothing) As PropertyBag

            Dim objDRV as DataRowView
            Dim blnHasData as Boolean = True

            If dsTitleBar Is Nothing Then
                Return CreatePropertyBag(ToPropertyBag)
            End If

            Try
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If

                Dim objDV as DataView = new DataView(dsTitleBar.Tables(TableIndex))
                If objDV.Count > RowIndex Then
                    objDRV = objDV(RowIndex)
                    ' Unlike FromDataSet, row values are passed on uncast, so this method performs
                    ' no type conversion of its own.
                    ToPropertyBag.Properties.Item("IDTitleBar").InitializeValues(objDRV("IDTitleBar"))
                    ToPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(objDRV("CreatedByUsersID"))
                    ToPropertyBag.Properties.Item("CreatedDate").InitializeValues(objDRV("CreatedDate"))
                    ToPropertyBag.Properties.Item("TitleTypeID").InitializeValues(objDRV("TitleTypeID"))
                    ToPropertyBag.Properties.Item("Title").InitializeValues(objDRV("Title"))
                    ToPropertyBag.Properties.Item("txtAlign").InitializeValues(objDRV("txtAlign"))
                    ToPropertyBag.Properties.Item("imageFile").InitializeValues(objDRV("imageFile"))
                    ToPropertyBag.Properties.Item("imgAlign").InitializeValues(objDRV("imgAlign"))
                    ToPropertyBag.Properties.Item("Description").InitializeValues(objDRV("Description"))
                    ToPropertyBag.Properties.Item("ShowDesc").InitializeValues(objDRV("ShowDesc"))
                    ToPropertyBag.Properties.Item("ShowImage").InitializeValues(objDRV("ShowImage"))
                    ToPropertyBag.Properties.Item("cssText").InitializeValues(objDRV("cssText"))
                    ToPropertyBag.Properties.Item("cssDesc").InitializeValues(objDRV("cssDesc"))
                    ToPropertyBag.Properties.Item("cssImage").InitializeValues(objDRV("cssImage"))
                    ToPropertyBag.Properties.Item("imgWidth").InitializeValues(objDRV("imgWidth"))
                    ToPropertyBag.Properties.Item("tURL").InitializeValues(objDRV("tURL"))
                    ToPropertyBag.Properties.Item("Release").InitializeValues(objDRV("Release"))
                    ToPropertyBag.Properties.Item("PortalID").InitializeValues(objDRV("PortalID"))
                    ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(objDRV("LastUpdated"))
                    ToPropertyBag.Properties.Item("ShowTitle").InitializeValues(objDRV("ShowTitle"))
                End If

            Catch ex as Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Picks the row the same way as the DataSet form of ToPropertyBag, but the bag comes from
        ''' CreatePreviewBag with IsReadOnly True. A Nothing DataSet returns an editable
        ''' CreatePropertyBag schema rather than a preview bag.
        ''' </summary>
        Overloads Function ToPreviewBag(ByRef dsTitleBar as DataSet, Optional RowIndex as Integer = 0, Optional TableIndex as Integer = 0, Optional DefaultProperty as String = Nothing, Optional DisplayProperty as String = Nothing) As PropertyBag

            Dim objDRV as DataRowView
            Dim blnHasData as Boolean = True

            If dsTitleBar Is Nothing Then
                Return CreatePropertyBag(ToPreviewBag)
            End If

            Try
                If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If

                Dim objDV as DataView = new DataView(dsTitleBar.Tables(TableIndex))
                If objDV.Count > RowIndex Then
                    objDRV = objDV(RowIndex)
                    ToPreviewBag.Properties.Item("IDTitleBar").InitializeValues(objDRV("IDTitleBar"))
                    ToPreviewBag.Properties.Item("CreatedByUsersID").InitializeValues(objDRV("CreatedByUsersID"))
                    ToPreviewBag.Properties.Item("CreatedDate").InitializeValues(objDRV("CreatedDate"))
                    ToPreviewBag.Properties.Item("TitleTypeID").InitializeValues(objDRV("TitleTypeID"))
                    ToPreviewBag.Properties.Item("Title").InitializeValues(objDRV("Title"))
                    ToPreviewBag.Properties.Item("txtAlign").InitializeValues(objDRV("txtAlign"))
                    ToPreviewBag.Properties.Item("imageFile").InitializeValues(objDRV("imageFile"))
                    ToPreviewBag.Properties.Item("imgAlign").InitializeValues(objDRV("imgAlign"))
                    ToPreviewBag.Properties.Item("Description").InitializeValues(objDRV("Description"))
                    ToPreviewBag.Properties.Item("ShowDesc").InitializeValues(objDRV("ShowDesc"))
                    ToPreviewBag.Properties.Item("ShowImage").InitializeValues(objDRV("ShowImage"))
                    ToPreviewBag.Properties.Item("cssText").InitializeValues(objDRV("cssText"))
                    ToPreviewBag.Properties.Item("cssDesc").InitializeValues(objDRV("cssDesc"))
                    ToPreviewBag.Properties.Item("cssImage").InitializeValues(objDRV("cssImage"))
                    ToPreviewBag.Properties.Item("imgWidth").InitializeValues(objDRV("imgWidth"))
                    ToPreviewBag.Properties.Item("tURL").InitializeValues(objDRV("tURL"))
                    ToPreviewBag.Properties.Item("Release").InitializeValues(objDRV("Release"))
                    ToPreviewBag.Properties.Item("PortalID").InitializeValues(objDRV("PortalID"))
                    ToPreviewBag.Properties.Item("LastUpdated").InitializeValues(objDRV("LastUpdated"))
                    ToPreviewBag.Properties.Item("ShowTitle").InitializeValues(objDRV("ShowTitle"))
                End If

            Catch ex as Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Builds one read-only preview bag per row and returns them in a Hashtable whose key is
        ''' the bag and whose value is a label for that row. A Nothing DataSet returns an empty
        ''' table. A failed bag creation returns Nothing. Any exception returns a new empty
        ''' Hashtable, dropping the bags already built.
        ''' </summary>
        Function ToPreviewBags(ByRef dsTitleBar as DataSet, Optional aHash as SerialHashTable = Nothing, Optional TableIndex as Integer = 0, Optional DefaultProperty as String = Nothing, Optional DisplayProperty as String = Nothing) As Hashtable

            Dim objTB as New Hashtable
            Dim objPB as PropertyBag

            If dsTitleBar Is Nothing Then
                Return objTB
            End If

            Try
                Dim objDV as New DataView(dsTitleBar.Tables(TableIndex))
                Dim objDRV as DataRowView
                For Each objDRV In objDV
                    ' Each row gets its own new bag, because CreatePreviewBag reassigns objPB on
                    ' every pass.
                    If CreatePreviewBag(objPB, True, DefaultProperty, DisplayProperty) Is Nothing Then
                        Return Nothing
                    End If
                    objPB.Properties.Item("IDTitleBar").InitializeValues(objDRV("IDTitleBar"))
                    objPB.Properties.Item("CreatedByUsersID").InitializeValues(objDRV("CreatedByUsersID"))
                    objPB.Properties.Item("CreatedDate").InitializeValues(objDRV("CreatedDate"))
                    objPB.Properties.Item("TitleTypeID").InitializeValues(objDRV("TitleTypeID"))
                    objPB.Properties.Item("Title").InitializeValues(objDRV("Title"))
                    objPB.Properties.Item("txtAlign").InitializeValues(objDRV("txtAlign"))
                    objPB.Properties.Item("imageFile").InitializeValues(objDRV("imageFile"))
                    objPB.Properties.Item("imgAlign").InitializeValues(objDRV("imgAlign"))
                    objPB.Properties.Item("Description").InitializeValues(objDRV("Description"))
                    objPB.Properties.Item("ShowDesc").InitializeValues(objDRV("ShowDesc"))
                    objPB.Properties.Item("ShowImage").InitializeValues(objDRV("ShowImage"))
                    objPB.Properties.Item("cssText").InitializeValues(objDRV("cssText"))
                    objPB.Properties.Item("cssDesc").InitializeValues(objDRV("cssDesc"))
                    objPB.Properties.Item("cssImage").InitializeValues(objDRV("cssImage"))
                    objPB.Properties.Item("imgWidth").InitializeValues(objDRV("imgWidth"))
                    objPB.Properties.Item("tURL").InitializeValues(objDRV("tURL"))
                    objPB.Properties.Item("Release").InitializeValues(objDRV("Release"))
                    objPB.Properties.Item("PortalID").InitializeValues(objDRV("PortalID"))
                    objPB.Properties.Item("LastUpdated").InitializeValues(objDRV("LastUpdated"))
                    objPB.Properties.Item("ShowTitle").InitializeValues(objDRV("ShowTitle"))

                    ' AndAlso stops ContainsKey from running when aHash is Nothing. The id is
                    ' converted to text before the lookup: a row with id 7 uses the value stored
                    ' under "7" if present, and otherwise its Title column.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(objDRV("IDTitleBar"), String)) Then
                        ' Keys are the bag objects themselves, so callers must enumerate the table
                        ' rather than look an entry up by id. Hashtable enumeration order is not
                        ' the row order.
                        objTB.Add(objPB, aHash.Items(CType(objDRV("IDTitleBar"), String)).value)
                    Else
                        objTB.Add(objPB, objDRV("Title"))
                    End If
                Next
            Catch ex as Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return New Hashtable
            End Try

            Return objTB

        End Function

#End Region

#Region " From PropertyBag "

        ''' <summary>
        ''' Copies bag values into objTitleBar, or into this instance when objTitleBar is Nothing
        ''' and CreateIfNothing is False. With CreateIfNothing True and no object, it creates a new
        ''' TitleBar, hands it back through the ByRef parameter and fills that instead of this
        ''' instance. Returns False for a Nothing bag or any failure, and True otherwise.
        ''' </summary>
        Function FromPropertyBag(ByRef pbTitleBar as PropertyBag, Optional ByRef objTitleBar as TitleBar = Nothing, Optional CreateIfNothing as Boolean = False) As Boolean

            If pbTitleBar Is Nothing Then
                Return False
            End If

            Dim hasData As Boolean = True

            Try

                ' And evaluates both sides, which does no harm here because both are simple tests
                ' with no side effects.
                If CreateIfNothing And objTitleBar Is Nothing Then
                    objTitleBar = new TitleBar
                End If

                If objTitleBar Is Nothing Then
                    ' This branch writes fields directly, so no notices fire and this instance's
                    ' dirty flag is unchanged.
                    _IDTitleBar = CType(pbTitleBar.Properties.Item("IDTitleBar").Value, Integer)
                    ' CreatedByUsersID, TitleTypeID and PortalID are read through
                    ' RawValue.ToInt32, unlike the other integers, which use CType on Value. Keep
                    ' each field on the path it uses here.
                    _CreatedByUsersID = pbTitleBar.Properties.Item("CreatedByUsersID").RawValue.ToInt32
                    _CreatedDate = CType(pbTitleBar.Properties.Item("CreatedDate").Value, DateTime)
                    _TitleTypeID = pbTitleBar.Properties.Item("TitleTypeID").RawValue.ToInt32
                    _Title = CType(pbTitleBar.Properties.Item("Title").Value, String)
                    _txtAlign = CType(pbTitleBar.Properties.Item("txtAlign").Value, Integer)
                    _imageFile = CType(pbTitleBar.Properties.Item("imageFile").Value, String)
                    _imgAlign = CType(pbTitleBar.Properties.Item("imgAlign").Value, Integer)
                    _Description = CType(pbTitleBar.Properties.Item("Description").Value, String)
                    _ShowDesc = CType(pbTitleBar.Properties.Item("ShowDesc").Value, Boolean)
                    _ShowImage = CType(pbTitleBar.Properties.Item("ShowImage").Value, Boolean)
                    _cssText = CType(pbTitleBar.Properties.Item("cssText").Value, String)
                    _cssDesc = CType(pbTitleBar.Properties.Item("cssDesc").Value, String)
                    _cssImage = CType(pbTitleBar.Properties.Item("cssImage").Value, String)
                    _imgWidth = CType(pbTitleBar.Properties.Item("imgWidth").Value, Integer)
                    _tURL = CType(pbTitleBar.Properties.Item("tURL").Value, String)
                    _Release = CType(pbTitleBar.Properties.Item("Release").Value, Integer)
                    _PortalID = pbTitleBar.Properties.Item("PortalID").RawValue.ToInt32
                    _LastUpdated = CType(pbTitleBar.Properties.Item("LastUpdated").Value, DateTime)
                    _ShowTitle = CType(pbTitleBar.Properties.Item("ShowTitle").Value, Boolean)
                Else
                    ' This branch goes through the public setters. Each changed value raises
                    ' PropertyChange, can be cancelled, marks the target dirty and reruns
                    ' Validate. An exception partway leaves the earlier properties already
                    ' updated.
                    objTitleBar.IDTitleBar = CType(pbTitleBar.Properties.Item("IDTitleBar").Value, Integer)
                    objTitleBar.CreatedByUsersID = pbTitleBar.Properties.Item("CreatedByUsersID").RawValue.ToInt32
                    objTitleBar.CreatedDate = CType(pbTitleBar.Properties.Item("CreatedDate").Value, DateTime)
                    objTitleBar.TitleTypeID = pbTitleBar.Properties.Item("TitleTypeID").RawValue.ToInt32
                    objTitleBar.Title = CType(pbTitleBar.Properties.Item("Title").Value, String)
                    objTitleBar.txtAlign = CType(pbTitleBar.Properties.Item("txtAlign").Value, Integer)
                    objTitleBar.imageFile = CType(pbTitleBar.Properties.Item("imageFile").Value, String)
                    objTitleBar.imgAlign = CType(pbTitleBar.Properties.Item("imgAlign").Value, Integer)
                    objTitleBar.Description = CType(pbTitleBar.Properties.Item("Description").Value, String)
                    objTitleBar.ShowDesc = CType(pbTitleBar.Properties.Item("ShowDesc").Value, Boolean)
                    objTitleBar.ShowImage = CType(pbTitleBar.Properties.Item("ShowImage").Value, Boolean)
                    objTitleBar.cssText = CType(pbTitleBar.Properties.Item("cssText").Value, String)
                    objTitleBar.cssDesc = CType(pbTitleBar.Properties.Item("cssDesc").Value, String)
                    objTitleBar.cssImage = CType(pbTitleBar.Properties.Item("cssImage").Value, String)
                    objTitleBar.imgWidth = CType(pbTitleBar.Properties.Item("imgWidth").Value, Integer)
                    objTitleBar.tURL = CType(pbTitleBar.Properties.Item("tURL").Value, String)
                    objTitleBar.Release = CType(pbTitleBar.Properties.Item("Release").Value, Integer)
                    objTitleBar.PortalID = pbTitleBar.Properties.Item("PortalID").RawValue.ToInt32
                    objTitleBar.LastUpdated = CType(pbTitleBar.Properties.Item("LastUpdated").Value, DateTime)
                    objTitleBar.ShowTitle = CType(pbTitleBar.Properties.Item("ShowTitle").Value, Boolean)
                End If

            Catch ex as Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                hasData = false
            End Try

            Return hasData

        End Function

        ''' <summary>
        ''' Replaces pbBag with a new editable bag describing all twenty properties. Each takes its
        ''' title, category and description from the Properties entry registered under the same name
        ''' by LoadProperties. Returns the bag, or Nothing, which is also stored in pbBag, if any
        ''' step throws.
        ''' </summary>
        Function CreatePropertyBag(ByRef pbBag as PropertyBag, Optional DefaultProperty as String = Nothing, Optional DisplayProperty as String = Nothing) As PropertyBag

            Try

                pbBag = new PropertyBag

                Dim pr As PropertySpec
				Dim up As PropertyUserSpec
				Dim tx As PropertyTextSpec

				' The key property is always read-only in the editor, whatever the other arguments
				' say.
				pr = new PropertySpec("IDTitleBar", Properties("IDTitleBar").Title, GetType(Integer), Properties("IDTitleBar").Category, Properties("IDTitleBar").Description)
                pr.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                ' DefaultProperty falls back to IDTitleBar when Nothing. DisplayProperty is stored
                ' as given, Nothing included.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDTitleBar"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If

                pbBag.Properties.Add(pr)

				' The creator id is described by a PropertyUserSpec rather than a plain
				' PropertySpec, the only field treated this way.
				up = new PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
				pbBag.Properties.Add(up)

				pr = new PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
				pbBag.Properties.Add(pr)

				pr = new PropertySpec("TitleTypeID", Properties("TitleTypeID").Title, GetType(Integer), Properties("TitleTypeID").Category, Properties("TitleTypeID").Description)
				pbBag.Properties.Add(pr)

				' Each string field uses a PropertyTextSpec with an empty string and a per-field
				' number: 200 here, 400 for imageFile and tURL, 4000 for Description, and 50 for
				' the three css fields.
				tx = new PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, "", 200)
				pbBag.Properties.Add(tx)

				pr = new PropertySpec("txtAlign", Properties("txtAlign").Title, GetType(Integer), Properties("txtAlign").Category, Properties("txtAlign").Description)
				pbBag.Properties.Add(pr)

				tx = new PropertyTextSpec("imageFile", Properties("imageFile").Title, GetType(String), Properties("imageFile").Category, Properties("imageFile").Description, "", 400)
				pbBag.Properties.Add(tx)

				pr = new PropertySpec("imgAlign", Properties("imgAlign").Title, GetType(Integer), Properties("imgAlign").Category, Properties("imgAlign").Description)
				pbBag.Properties.Add(pr)

				tx = new PropertyTextSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, "", 4000)
				pbBag.Properties.Add(tx)

				pr = new PropertySpec("ShowDesc", Properties("ShowDesc").Title, GetType(Boolean), Properties("ShowDesc").Category, Properties("ShowDesc").Description)
				pbBag.Properties.Add(pr)

				pr = new PropertySpec("ShowImage", Properties("ShowImage").Title, GetType(Boolean), Properties("ShowImage").Category, Properties("ShowImage").Description)
				pbBag.Properties.Add(pr)

				tx = new PropertyTextSpec("cssText", Properties("cssText").Title, GetType(String), Properties("cssText").Category, Properties("cssText").Description, "", 50)
				pbBag.Properties.Add(tx)

				tx = new PropertyTextSpec("cssDesc", Properties("cssDesc").Title, GetType(String), Properties("cssDesc").Category, Properties("cssDesc").Description, "", 50)
				pbBag.Properties.Add(tx)

				tx = new PropertyTextSpec("cssImage", Properties("cssImage").Title, GetType(String), Properties("cssImage").Category, Properties("cssImage").Description, "", 50)
				pbBag.Properties.Add(tx)

				pr = new PropertySpec("imgWidth", Properties("imgWidth").Title, GetType(Integer), Properties("imgWidth").Category, Properties("imgWidth").Description)
				pbBag.Properties.Add(pr)

				tx = new PropertyTextSpec("tURL", Properties("tURL").Title, GetType(String), Properties("tURL").Category, Properties("tURL").Description, "", 400)
				pbBag.Properties.Add(tx)

				pr = new PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
				pbBag.Properties.Add(pr)

				pr = new PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
				pbBag.Properties.Add(pr)

				pr = new PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
				pbBag.Properties.Add(pr)

				pr = new PropertySpec("ShowTitle", Properties("ShowTitle").Title, GetType(Boolean), Properties("ShowTitle").Category, Properties("ShowTitle").Description)
				pbBag.Properties.Add(pr)

            Catch ex as Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                pbBag = nothing
            End Try

            Return pbBag

        End Function
        
        ''' <summary>
        ''' Builds the same twenty-property layout as CreatePropertyBag with the same key and
        ''' default rules. The differences: string fields become PropertyRoleSpec entries
        ''' constructed with True instead of PropertyTextSpec, and the bag's IsReadOnly comes from
        ''' the argument, True by default. On failure pbBag is set to Nothing and returned.
        ''' </summary>
        Function CreatePreviewBag(ByRef pbBag as PropertyBag, Optional IsReadOnly as Boolean = True, Optional DefaultProperty as String = Nothing, Optional DisplayProperty as String = Nothing) As PropertyBag

            Try

                pbBag = new PropertyBag

                Dim pr As PropertySpec
				Dim up As PropertyUserSpec
				Dim ro As PropertyRoleSpec

				pr = new PropertySpec("IDTitleBar", Properties("IDTitleBar").Title, GetType(Integer), Properties("IDTitleBar").Category, Properties("IDTitleBar").Description)
                pr.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDTitleBar"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If

                pbBag.Properties.Add(pr)

				up = new PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
				pbBag.Properties.Add(up)

				pr = new PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
				pbBag.Properties.Add(pr)

				pr = new PropertySpec("TitleTypeID", Properties("TitleTypeID").Title, GetType(Integer), Properties("TitleTypeID").Category, Properties("TitleTypeID").Description)
				pbBag.Properties.Add(pr)

				ro = new PropertyRoleSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
				pbBag.Properties.Add(ro)

				pr = new PropertySpec("txtAlign", Properties("txtAlign").Title, GetType(Integer), Properties("txtAlign").Category, Properties("txtAlign").Description)
				pbBag.Properties.Add(pr)

				ro = new PropertyRoleSpec("imageFile", Properties("imageFile").Title, GetType(String), Properties("imageFile").Category, Properties("imageFile").Description, True)
				pbBag.Properties.Add(ro)

				pr = new PropertySpec("imgAlign", Properties("imgAlign").Title, GetType(Integer), Properties("imgAlign").Category, Properties("imgAlign").Description)
				pbBag.Properties.Add(pr)

				ro = new PropertyRoleSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, True)
				pbBag.Properties.Add(ro)

				pr = new PropertySpec("ShowDesc", Properties("ShowDesc").Title, GetType(Boolean), Properties("ShowDesc").Category, Properties("ShowDesc").Description)
				pbBag.Properties.Add(pr)

				pr = new PropertySpec("ShowImage", Properties("ShowImage").Title, GetType(Boolean), Properties("ShowImage").Category, Properties("ShowImage").Description)
				pbBag.Properties.Add(pr)

				ro = new PropertyRoleSpec("cssText", Properties("cssText").Title, GetType(String), Properties("cssText").Category, Properties("cssText").Description, True)
				pbBag.Properties.Add(ro)

				ro = new PropertyRoleSpec("cssDesc", Properties("cssDesc").Title, GetType(String), Properties("cssDesc").Category, Properties("cssDesc").Description, True)
				pbBag.Properties.Add(ro)

				ro = new PropertyRoleSpec("cssImage", Properties("cssImage").Title, GetType(String), Properties("cssImage").Category, Properties("cssImage").Description, True)
				pbBag.Properties.Add(ro)

				pr = new PropertySpec("imgWidth", Properties("imgWidth").Title, GetType(Integer), Properties("imgWidth").Category, Properties("imgWidth").Description)
				pbBag.Properties.Add(pr)

				ro = new PropertyRoleSpec("tURL", Properties("tURL").Title, GetType(String), Properties("tURL").Category, Properties("tURL").Description, True)
				pbBag.Properties.Add(ro)

				pr = new PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
				pbBag.Properties.Add(pr)

				pr = new PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
				pbBag.Properties.Add(pr)

				pr = new PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
				pbBag.Properties.Add(pr)

				pr = new PropertySpec("ShowTitle", Properties("ShowTitle").Title, GetType(Boolean), Properties("ShowTitle").Category, Properties("ShowTitle").Description)
				pbBag.Properties.Add(pr)

                ' Applied once to the whole bag, after every spec has been added.
                pbBag.IsReadOnly = IsReadOnly

            Catch ex as Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                pbBag = nothing
            End Try

            Return pbBag

        End Function

#End Region

#Region " Define properties "

        ''' <summary>
        ''' Registers a PropertyDefinition under each of the twenty property names. Both bag
        ''' builders read Title, Category and Description from these entries by name, so a property
        ''' added to the bags needs a matching entry here.
        ''' </summary>
        Protected Overrides Sub LoadProperties()

			Properties.Add("IDTitleBar", new beldaVan.Core.Support.PropertyDefinition("IDTitleBar"))
			Properties.Add("CreatedByUsersID", new beldaVan.Core.Support.PropertyDefinition("CreatedByUsersID"))
			Properties.Add("CreatedDate", new beldaVan.Core.Support.PropertyDefinition("CreatedDate"))
			Properties.Add("TitleTypeID", new beldaVan.Core.Support.PropertyDefinition("TitleTypeID"))
			Properties.Add("Title", new beldaVan.Core.Support.PropertyDefinition("Title"))
			Properties.Add("txtAlign", new beldaVan.Core.Support.PropertyDefinition("txtAlign"))
			Properties.Add("imageFile", new beldaVan.Core.Support.PropertyDefinition("imageFile"))
			Properties.Add("imgAlign", new beldaVan.Core.Support.PropertyDefinition("imgAlign"))
			Properties.Add("Description", new beldaVan.Core.Support.PropertyDefinition("Description"))
			Properties.Add("ShowDesc", new beldaVan.Core.Support.PropertyDefinition("ShowDesc"))
			Properties.Add("ShowImage", new beldaVan.Core.Support.PropertyDefinition("ShowImage"))
			Properties.Add("cssText", new beldaVan.Core.Support.PropertyDefinition("cssText"))
			Properties.Add("cssDesc", new beldaVan.Core.Support.PropertyDefinition("cssDesc"))
			Properties.Add("cssImage", new beldaVan.Core.Support.PropertyDefinition("cssImage"))
			Properties.Add("imgWidth", new beldaVan.Core.Support.PropertyDefinition("imgWidth"))
			Properties.Add("tURL", new beldaVan.Core.Support.PropertyDefinition("tURL"))
			Properties.Add("Release", new beldaVan.Core.Support.PropertyDefinition("Release"))
			Properties.Add("PortalID", new beldaVan.Core.Support.PropertyDefinition("PortalID"))
			Properties.Add("LastUpdated", new beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
			Properties.Add("ShowTitle", new beldaVan.Core.Support.PropertyDefinition("ShowTitle"))

        End Sub

#End Region

#Region " IConvertible "

        ''' <summary>
        ''' Always reports Object rather than a primitive type code. The conversions below define
        ''' how the record turns into each type.
        ''' </summary>
        Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return System.TypeCode.Object
        End Function

        ''' <summary>
        ''' True only for a positive id: 5 gives True, while 0 or -3 give False.
        ''' </summary>
        Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            if _IDTitleBar > 0 then
                return true
            else
                return false
            end if
        End Function

        ''' <summary>
        ''' Convert.ToByte throws OverflowException outside 0 to 255, for example for id 300.
        ''' ToSByte and ToInt16 likewise throw when the id is outside their ranges. The provider
        ''' argument is ignored here and in every conversion below.
        ''' </summary>
        Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            return Convert.ToByte (_IDTitleBar)
        End Function

        ''' <summary>
        ''' Returns the character whose code equals the id, so 65 gives 'A'. Ids outside 0 to 65535
        ''' throw OverflowException.
        ''' </summary>
        Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            return Convert.ToChar (_IDTitleBar)
        End Function

        ''' <summary>
        ''' The only conversion not based on the id: it returns LastUpdated.
        ''' </summary>
        Function ToDateTime(ByVal provider As System.IFormatProvider) As DateTime Implements System.IConvertible.ToDateTime
            return _LastUpdated
        End Function

        Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            ' Decimal, Double, Int64 and Single conversions never overflow for an Int32 id. Single
            ' rounds ids above 16,777,216.
            return Convert.ToDecimal (_IDTitleBar)
        End Function

        Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            return Convert.ToDouble (_IDTitleBar)
        End Function

        Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            return Convert.ToInt16 (_IDTitleBar)
        End Function

        Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            ' Returns the id itself, with no conversion.
            return _IDTitleBar
        End Function

        Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            return Convert.ToInt64 (_IDTitleBar)
        End Function

        Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            return Convert.ToSByte (_IDTitleBar)
        End Function

        Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            return Convert.ToSingle (_IDTitleBar)
        End Function

        ''' <summary>
        ''' Convert.ToString on the id uses the current culture's formatting, so id 42 gives "42".
        ''' </summary>
        Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            return Convert.ToString (_IDTitleBar)
        End Function


        Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            ' Convert.ChangeType on the boxed id: GetType(String) gives "42" for id 42. Numeric
            ' targets follow the same range rules as above, and a target type that Int32 cannot
            ' convert to throws InvalidCastException.
            return Convert.ChangeType (_IDTitleBar, conversionType)
        End Function

        ''' <summary>
        ''' For id -1 this throws OverflowException rather than wrapping to 65535. ToUInt32 and
        ''' ToUInt64 behave the same way for negative ids.
        ''' </summary>
        Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            return Convert.ToUInt16 (_IDTitleBar)
        End Function

        Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            return Convert.ToUInt32 (_IDTitleBar)
        End Function

        Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            return Convert.ToUInt64 (_IDTitleBar)
        End Function

#End Region

    End Class
End Namespace
