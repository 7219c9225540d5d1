' Holds one HtmlText record and converts it to and from a DataSet, editor and preview property
' bags, and primitive values through IConvertible. Values come in through the constructors, Fill,
' FromDataSet or FromPropertyBag, and go out through ToDataSet, the bag builders or the property
' getters. The bag builders need Me.Properties to hold a definition for each field name, which
' LoadProperties adds. The DataSet methods rely on the column names that CreateDataset defines.
' Each property setter raises PropertyChange first and stores the value only if the change is not
' cancelled, while Fill and the bulk loaders write the fields directly.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports beldaVan.Core.Support
Imports System.Data
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport
	''' <summary>
	''' Members such as _Valid, _IsDirty, PropertyChange, RaiseError, ThrowErrors, Properties and
	''' Cache are not declared here and come through Base. The XmlAttribute markings on the
	''' properties make each value serialize as an attribute of a HtmlText element, and ID is
	''' excluded so the key is written only once.
	''' </summary>
	<Serializable(), XmlRoot("HtmlText")> Public Class HtmlText
		Inherits beldaVan.Transport.Base
		Implements IConvertible
		''' <summary>
		''' The record key. ID, IDHtmlText, Equals, ToString and every IConvertible conversion
		''' except ToDateTime read this one field.
		''' </summary>
		Private _IDHtmlText As Integer = 0
        Private _CreatedByUsersID As Integer = 0
        Private _OwnerUserID As Integer = 0
        ''' <summary>
        ''' Starts at 1 January 1970 until a constructor, Fill or one of the loaders sets a real
        ''' value.
        ''' </summary>
        Private _CreatedDate As DateTime = #1/1/1970#
		''' <summary>
		''' Text fields start as empty strings rather than Nothing, so ToDataSet and the bags get ""
		''' for text that was never set.
		''' </summary>
		Private _Title As String = ""
		Private _DesktopHtml As String = ""
		Private _MobileSummary As String = ""
		Private _MobileDetails As String = ""
		Private _PortalID As Integer = 0
		Private _Release As Integer = 0
		''' <summary>
		''' Takes the local clock time when the instance is created, so two unfilled objects built
		''' moments apart differ here. ToDateTime returns this value.
		''' </summary>
		Private _LastUpdated As DateTime = Now
		Private _HTMLTypeID As Integer = 0
		Private _SuggestedFlag As Integer = 0
        ''' <summary>
        ''' Has no initializer and therefore starts as False.
        ''' </summary>
        Private _AutoActivate As Boolean
		Private _cssContainer As String = ""

        ''' <summary>
        ''' Validation always succeeds. Every constructor, Fill and every accepted setter change
        ''' calls it, and it sets _Valid to True whatever the field values are.
        ''' </summary>
        Public Overrides Sub Validate()
            Me._Valid = True
        End Sub

        ''' <summary>
        ''' Passes the type name to Base. FromDataSet and FromPropertyBag use this constructor to
        ''' create new entries before loading values into them.
        ''' </summary>
        Public Sub New()
            MyBase.New("HtmlText")
            Me.Validate()
        End Sub

        ''' <summary>
        ''' Stores the cache manager in the inherited Cache. ByRef adds nothing here, because the
        ''' parameter is never reassigned; only the reference is kept.
        ''' </summary>
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("HtmlText")
            Me.Cache = aCache
            Me.Validate()
        End Sub

        ''' <summary>
        ''' Assigns all fifteen fields directly rather than through the setters, so no
        ''' PropertyChange is raised and _IsDirty is not set here.
        ''' </summary>
        Public Sub New(ByVal IDHtmlText As Integer, ByVal CreatedByUsersID As Integer, ByVal OwnerUserID As Integer, ByVal [CreatedDate] As DateTime, ByVal Title As String, ByVal DesktopHtml As String, ByVal MobileSummary As String, ByVal MobileDetails As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal LastUpdated As DateTime, ByVal HTMLTypeID As Integer, ByVal SuggestedFlag As Integer, ByVal AutoActivate As Boolean, ByVal cssContainer As String)
            MyBase.New("HtmlText")
            Me._IDHtmlText = IDHtmlText
            Me._CreatedByUsersID = CreatedByUsersID
            Me._OwnerUserID = OwnerUserID
            Me._CreatedDate = [CreatedDate]
            Me._Title = Title
            Me._DesktopHtml = DesktopHtml
            Me._MobileSummary = MobileSummary
            Me._MobileDetails = MobileDetails
            Me._PortalID = PortalID
            Me._Release = Release
            Me._LastUpdated = LastUpdated
            Me._HTMLTypeID = HTMLTypeID
            Me._SuggestedFlag = SuggestedFlag
            Me._AutoActivate = AutoActivate
            Me._cssContainer = cssContainer
            Me.Validate()
        End Sub

        ''' <summary>
        ''' Does the same assignments as the full constructor, but on an existing instance. It
        ''' overwrites every field without raising PropertyChange and without touching _IsDirty.
        ''' FromDataSet calls it for each array entry it builds.
        ''' </summary>
        Public Sub Fill(ByVal IDHtmlText As Integer, ByVal CreatedByUsersID As Integer, ByVal OwnerUserID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal DesktopHtml As String, ByVal MobileSummary As String, ByVal MobileDetails As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal LastUpdated As DateTime, ByVal HTMLTypeID As Integer, ByVal SuggestedFlag As Integer, ByVal AutoActivate As Boolean, ByVal cssContainer As String)
            Me._IDHtmlText = IDHtmlText
            Me._CreatedByUsersID = CreatedByUsersID
            Me._OwnerUserID = OwnerUserID
            Me._CreatedDate = CreatedDate
            Me._Title = Title
            Me._DesktopHtml = DesktopHtml
            Me._MobileSummary = MobileSummary
            Me._MobileDetails = MobileDetails
            Me._PortalID = PortalID
            Me._Release = Release
            Me._LastUpdated = LastUpdated
            Me._HTMLTypeID = HTMLTypeID
            Me._SuggestedFlag = SuggestedFlag
            Me._AutoActivate = AutoActivate
            Me._cssContainer = cssContainer
            Me.Validate()
        End Sub

        ''' <summary>
        ''' Declared Overloads, not Overrides, so this version runs only when called through a
        ''' HtmlText-typed reference; through an Object reference, Object.ToString runs instead. It
        ''' returns the key as text, for example ID 42 gives "42".
        ''' </summary>
        Public Overloads Function [ToString]() As String
            Return Me._IDHtmlText.ToString
        End Function

        ''' <summary>
        ''' Two instances are equal when they have exactly the same runtime type and the same
        ''' IDHtmlText. Every other field is ignored, so two records that both have ID 0 but
        ''' different titles compare equal. A subclass instance never equals a plain HtmlText with
        ''' the same key, because GetType must match.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse (Not Me.GetType Is obj.GetType) Then
                Return False
            End If
            Dim T As [HtmlText]
            T = CType(obj, [HtmlText])
            Return T.IDHtmlText = Me.IDHtmlText
        End Function

        ' identifier field
        <BrowsableAttribute(False)> _
        <XmlIgnoreAttribute()> Public Overrides Property ID() As Integer
            Get
                ' ID and IDHtmlText read and write the same field. ID is hidden from property
                ' grids and XML so the key appears once, as the IDHtmlText attribute.
                Return Me._IDHtmlText
            End Get
            Set(ByVal Value As Integer)
                ' Every property follows this setter pattern. An unchanged value returns at once
                ' without raising PropertyChange. Otherwise PropertyChange receives the name, the
                ' new value, the old value and bCancel, and the field is stored, marked dirty and
                ' revalidated only if bCancel is still False after the call. The event is named
                ' IDHtmlText rather than ID, so listeners see one name whichever property was
                ' used.
                If Value <> Me._IDHtmlText Then
                    Dim bCancel As Boolean = False
                    Me.PropertyChange(Me, "IDHtmlText", Value, Me._IDHtmlText, bCancel)
                    If Not bCancel Then
                        Me._IsDirty = True
                        Me._IDHtmlText = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        ' Generic properties
        <Description("The unique id assigned to the record")> _
        <XmlAttribute("IDHtmlText")> Public Property IDHtmlText() As Integer
            Get
                Return Me._IDHtmlText
            End Get
            Set(ByVal Value As Integer)
                ' Goes through ID, so a write through either name raises the same PropertyChange
                ' and sets the same dirty flag.
                Me.ID = Value
            End Set
        End Property

        <XmlAttribute("CreatedByUsersID"), DescriptionAttribute("")> Public Property CreatedByUsersID() As Integer
            Get
                Return Me._CreatedByUsersID
            End Get
            Set(ByVal Value As Integer)
                ' Handled the same way as the key: an equal value is ignored, and a cancelled
                ' change leaves both the field and the dirty flag untouched.
                If Value <> Me._CreatedByUsersID Then
                    Dim bCancel As Boolean = False
                    Me.PropertyChange(Me, "CreatedByUsersID", Value, Me._CreatedByUsersID, bCancel)
                    If Not bCancel Then
                        Me._IsDirty = True
                        Me._CreatedByUsersID = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("OwnerUserID"), DescriptionAttribute("")> Public Property OwnerUserID() As Integer
            Get
                Return Me._OwnerUserID
            End Get
            Set(ByVal Value As Integer)
                If Value <> Me._OwnerUserID Then
                    Dim bCancel As Boolean = False
                    Me.PropertyChange(Me, "OwnerUserID", Value, Me._OwnerUserID, bCancel)
                    If Not bCancel Then
                        Me._IsDirty = True
                        Me._OwnerUserID = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("CreatedDate")> <DescriptionAttribute("")> Public Property CreatedDate() As DateTime
            Get
                Return Me._CreatedDate
            End Get
            Set(ByVal Value As DateTime)
                ' DateTime <> compares ticks only. Reassigning the same instant, or a value that
                ' differs only in Kind, counts as unchanged and raises nothing.
                If Value <> Me._CreatedDate Then
                    Dim bCancel As Boolean = False
                    Me.PropertyChange(Me, "CreatedDate", Value, Me._CreatedDate, bCancel)
                    If Not bCancel Then
                        Me._IsDirty = True
                        Me._CreatedDate = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Title"), DescriptionAttribute("")> Public Property Title() As String
            Get
                Return Me._Title
            End Get
            Set(ByVal Value As String)
                ' Visual Basic string <> treats Nothing and "" as equal. Setting Nothing while the
                ' field holds "", or the reverse, is therefore seen as no change and leaves the
                ' stored value as it was.
                If Value <> Me._Title Then
                    Dim bCancel As Boolean = False
                    Me.PropertyChange(Me, "Title", Value, Me._Title, bCancel)
                    If Not bCancel Then
                        Me._IsDirty = True
                        Me._Title = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("DesktopHtml"), DescriptionAttribute("")> Public Property DesktopHtml() As String
            Get
                Return Me._DesktopHtml
            End Get
            Set(ByVal Value As String)
                ' Compared with the same string rule as Title, so even a very large HTML body is
                ' compared in full before PropertyChange is considered.
                If Value <> Me._DesktopHtml Then
                    Dim bCancel As Boolean = False
                    Me.PropertyChange(Me, "DesktopHtml", Value, Me._DesktopHtml, bCancel)
                    If Not bCancel Then
                        Me._IsDirty = True
                        Me._DesktopHtml = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("MobileSummary"), DescriptionAttribute("")> Public Property MobileSummary() As String
            Get
                Return Me._MobileSummary
            End Get
            Set(ByVal Value As String)
                If Value <> Me._MobileSummary Then
                    Dim bCancel As Boolean = False
                    Me.PropertyChange(Me, "MobileSummary", Value, Me._MobileSummary, bCancel)
                    If Not bCancel Then
                        Me._IsDirty = True
                        Me._MobileSummary = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("MobileDetails"), DescriptionAttribute("")> Public Property MobileDetails() As String
            Get
                Return Me._MobileDetails
            End Get
            Set(ByVal Value As String)
                If Value <> Me._MobileDetails Then
                    Dim bCancel As Boolean = False
                    Me.PropertyChange(Me, "MobileDetails", Value, Me._MobileDetails, bCancel)
                    If Not bCancel Then
                        Me._IsDirty = True
                        Me._MobileDetails = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("PortalID"), DescriptionAttribute("")> Public Property PortalID() As Integer
            Get
                Return Me._PortalID
            End Get
            Set(ByVal Value As Integer)
                ' No range is checked; any Integer, including 0 or a negative, is accepted,
                ' because Validate does not inspect values.
                If Value <> Me._PortalID Then
                    Dim bCancel As Boolean = False
                    Me.PropertyChange(Me, "PortalID", Value, Me._PortalID, bCancel)
                    If Not bCancel Then
                        Me._IsDirty = True
                        Me._PortalID = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Release"), DescriptionAttribute("")> Public Property [Release]() As Integer
            Get
                Return Me._Release
            End Get
            Set(ByVal Value As Integer)
                If Value <> Me._Release Then
                    Dim bCancel As Boolean = False
                    Me.PropertyChange(Me, "Release", Value, Me._Release, bCancel)
                    If Not bCancel Then
                        Me._IsDirty = True
                        Me._Release = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("LastUpdated"), DescriptionAttribute("The last time the record was updated")> Public Property LastUpdated() As DateTime
            Get
                Return Me._LastUpdated
            End Get
            Set(ByVal Value As DateTime)
                ' Other setters do not touch this field, so it stays at its creation or loaded
                ' time unless a caller assigns it explicitly.
                If Value <> Me._LastUpdated Then
                    Dim bCancel As Boolean = False
                    Me.PropertyChange(Me, "LastUpdated", Value, Me._LastUpdated, bCancel)
                    If Not bCancel Then
                        Me._IsDirty = True
                        Me._LastUpdated = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("HTMLTypeID"), DescriptionAttribute("")> Public Property HTMLTypeID() As Integer
            Get
                Return Me._HTMLTypeID
            End Get
            Set(ByVal Value As Integer)
                If Value <> Me._HTMLTypeID Then
                    Dim bCancel As Boolean = False
                    Me.PropertyChange(Me, "HTMLTypeID", Value, Me._HTMLTypeID, bCancel)
                    If Not bCancel Then
                        Me._IsDirty = True
                        Me._HTMLTypeID = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("SuggestedFlag"), DescriptionAttribute("")> Public Property SuggestedFlag() As Integer
            Get
                Return Me._SuggestedFlag
            End Get
            Set(ByVal Value As Integer)
                ' Held as an Integer, not a Boolean, and passed through unchanged in every
                ' conversion; no range is enforced.
                If Value <> Me._SuggestedFlag Then
                    Dim bCancel As Boolean = False
                    Me.PropertyChange(Me, "SuggestedFlag", Value, Me._SuggestedFlag, bCancel)
                    If Not bCancel Then
                        Me._IsDirty = True
                        Me._SuggestedFlag = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("AutoActivate"), DescriptionAttribute("")> Public Property AutoActivate() As Boolean
            Get
                Return Me._AutoActivate
            End Get
            Set(ByVal Value As Boolean)
                If Value <> Me._AutoActivate Then
                    Dim bCancel As Boolean = False
                    Me.PropertyChange(Me, "AutoActivate", Value, Me._AutoActivate, bCancel)
                    If Not bCancel Then
                        Me._IsDirty = True
                        Me._AutoActivate = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("cssContainer"), DescriptionAttribute("")> Public Property cssContainer() As String
            Get
                Return Me._cssContainer
            End Get
            Set(ByVal Value As String)
                ' CreatePropertyBag gives this field the number 50 in its PropertyTextSpec, but
                ' the setter itself accepts a string of any length.
                If Value <> Me._cssContainer Then
                    Dim bCancel As Boolean = False
                    Me.PropertyChange(Me, "cssContainer", Value, Me._cssContainer, bCancel)
                    If Not bCancel Then
                        Me._IsDirty = True
                        Me._cssContainer = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

		''' <summary>
		''' Builds a one-table DataSet in CreateDataset's layout. With no array, it writes one row
		''' from this object's fields. With an array, it writes one row per element, reading through
		''' the properties, and ignores this object's own values. An empty array gives a table with
		''' no rows. Because IDHtmlText is the table's primary key, two elements with the same ID
		''' make Rows.Add throw, and the result is then Nothing.
		''' </summary>
		Public Function ToDataSet(Optional ByRef objHtmlText() As HtmlText = Nothing) As DataSet
			Dim oHtmlText As HtmlText
			Dim dsHtmlText As DataSet
			Try
				' CreateDataset assigns dsHtmlText through ByRef. If it reports failure, nothing
				' is filled and control falls through to the final Return Nothing.
				If Me.CreateDataset(dsHtmlText) Then
					If objHtmlText Is Nothing Then
						' NewRow only creates a row with the table's schema; the row becomes part
						' of the table at Rows.Add.
						Dim drHtmlText As DataRow = dsHtmlText.Tables("HtmlText").NewRow
                        drHtmlText("IDHtmlText") = Me._IDHtmlText
                        drHtmlText("CreatedByUsersID") = Me._CreatedByUsersID
                        drHtmlText("OwnerUserID") = Me._OwnerUserID
                        drHtmlText("CreatedDate") = Me._CreatedDate
                        drHtmlText("Title") = Me._Title
                        drHtmlText("DesktopHtml") = Me._DesktopHtml
                        drHtmlText("MobileSummary") = Me._MobileSummary
                        drHtmlText("MobileDetails") = Me._MobileDetails
                        drHtmlText("PortalID") = Me._PortalID
                        drHtmlText("Release") = Me._Release
                        drHtmlText("LastUpdated") = Me._LastUpdated
                        drHtmlText("HTMLTypeID") = Me._HTMLTypeID
                        drHtmlText("SuggestedFlag") = Me._SuggestedFlag
                        drHtmlText("AutoActivate") = Me._AutoActivate
                        drHtmlText("cssContainer") = Me._cssContainer
						dsHtmlText.Tables("HtmlText").Rows.Add(drHtmlText)
					Else
						' A Nothing element in the array throws NullReferenceException at its
						' first property read, and that also ends in Nothing.
						For Each oHtmlText In objHtmlText
							Dim drHtmlText As DataRow = dsHtmlText.Tables("HtmlText").NewRow
                            ' ID reads the same field as IDHtmlText, so the key column gets each
                            ' element's key.
                            drHtmlText("IDHtmlText") = oHtmlText.ID
                            drHtmlText("CreatedByUsersID") = oHtmlText.CreatedByUsersID
                            drHtmlText("OwnerUserID") = oHtmlText.OwnerUserID
                            drHtmlText("CreatedDate") = oHtmlText.CreatedDate
                            drHtmlText("Title") = oHtmlText.Title
                            drHtmlText("DesktopHtml") = oHtmlText.DesktopHtml
                            drHtmlText("MobileSummary") = oHtmlText.MobileSummary
                            drHtmlText("MobileDetails") = oHtmlText.MobileDetails
                            drHtmlText("PortalID") = oHtmlText.PortalID
                            drHtmlText("Release") = oHtmlText.Release
                            drHtmlText("LastUpdated") = oHtmlText.LastUpdated
                            drHtmlText("HTMLTypeID") = oHtmlText.HTMLTypeID
                            drHtmlText("SuggestedFlag") = oHtmlText.SuggestedFlag
                            drHtmlText("AutoActivate") = oHtmlText.AutoActivate
                            drHtmlText("cssContainer") = oHtmlText.cssContainer
							dsHtmlText.Tables("HtmlText").Rows.Add(drHtmlText)
						Next
					End If
					' Returning inside Try means a successful build never reaches the Return
					' Nothing at the end.
					Return dsHtmlText
				End If
			Catch ex As Exception
				' When ThrowErrors is set, the exception goes to RaiseError. Otherwise it is
				' published through the Exception Management Application Block and swallowed.
				' Either way, if control comes back here, the method returns Nothing.
				If Me.ThrowErrors Then
					Me.RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
			End Try
			Return Nothing
		End Function

		''' <summary>
		''' Loads from the table at position TableIndex, default 0, rather than by the name
		''' "HtmlText", so any table with matching column names works. Without an array, it copies
		''' only the first row into this object. With an array, it replaces the caller's array with
		''' one new instance per row. It returns False for a null DataSet, an empty table or any
		''' failure, and True otherwise.
		''' </summary>
		Public Function FromDataSet(ByRef dsHtmlText As DataSet, Optional ByRef objHtmlText() As HtmlText = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
			If dsHtmlText Is Nothing Then Return False
			Dim Status As Boolean = True
			Try
				Dim dvHtmlText As DataView
				' A DataView with default settings shows current rows in table order. Rows marked
				' deleted are skipped and are not counted in Count.
				dvHtmlText = New DataView(dsHtmlText.Tables(TableIndex))
				If dvHtmlText.Count > 0 Then
					Dim intCounter As Integer = 0
                    Dim drHtmlText As DataRowView
					If objHtmlText Is Nothing Then
						drHtmlText = dvHtmlText.Item(0)
                        ' Fields are written directly here, so no PropertyChange fires, _IsDirty
                        ' is not set and Validate is not called. A DBNull in any column makes
                        ' CType throw InvalidCastException, and the method returns False. By then,
                        ' the fields before that column have already been overwritten.
                        Me._IDHtmlText = CType(drHtmlText("IDHtmlText"), Integer)
                        Me._CreatedByUsersID = CType(drHtmlText("CreatedByUsersID"), Integer)
                        Me._OwnerUserID = CType(drHtmlText("OwnerUserID"), Integer)
                        Me._CreatedDate = CType(drHtmlText("CreatedDate"), DateTime)
                        Me._Title = CType(drHtmlText("Title"), String)
                        Me._DesktopHtml = CType(drHtmlText("DesktopHtml"), String)
                        Me._MobileSummary = CType(drHtmlText("MobileSummary"), String)
                        Me._MobileDetails = CType(drHtmlText("MobileDetails"), String)
                        Me._PortalID = CType(drHtmlText("PortalID"), Integer)
                        Me._Release = CType(drHtmlText("Release"), Integer)
                        Me._LastUpdated = CType(drHtmlText("LastUpdated"), DateTime)
                        Me._HTMLTypeID = CType(drHtmlText("HTMLTypeID"), Integer)
                        Me._SuggestedFlag = CType(drHtmlText("SuggestedFlag"), Integer)
                        Me._AutoActivate = CType(drHtmlText("AutoActivate"), Boolean)
                        Me._cssContainer = CType(drHtmlText("cssContainer"), String)
					Else
						' ReDim without Preserve creates a new array and discards whatever the
						' caller passed in. For 3 rows it holds indexes 0 to 2. Because the
						' parameter is ByRef, the caller sees the new array.
						ReDim objHtmlText(dvHtmlText.Count - 1)
						For Each drHtmlText In dvHtmlText
                            ' For Each gives no index, so intCounter tracks the slot. Each slot
                            ' gets a fresh instance that Fill loads without raising change events.
                            objHtmlText(intCounter) = New HtmlText
                            objHtmlText(intCounter).Fill(CType(drHtmlText("IDHtmlText"), Integer), CType(drHtmlText("CreatedByUsersID"), Integer), CType(drHtmlText("OwnerUserID"), Integer), CType(drHtmlText("CreatedDate"), DateTime), CType(drHtmlText("Title"), String), CType(drHtmlText("DesktopHtml"), String), CType(drHtmlText("MobileSummary"), String), CType(drHtmlText("MobileDetails"), String), CType(drHtmlText("PortalID"), Integer), CType(drHtmlText("Release"), Integer), CType(drHtmlText("LastUpdated"), DateTime), CType(drHtmlText("HTMLTypeID"), Integer), CType(drHtmlText("SuggestedFlag"), Integer), CType(drHtmlText("AutoActivate"), Boolean), CType(drHtmlText("cssContainer"), String))
							intCounter += 1
						Next
					End If
				Else
					' An empty view also sets the caller's array reference to Nothing, so a caller
					' that passed an array gets Nothing back rather than a zero-length array.
					objHtmlText = Nothing
					Status = False
				End If
			Catch ex As Exception
				If Me.ThrowErrors Then
					Me.RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				' A failure part-way through the array path leaves the slots from the failing row
				' onward as Nothing, while earlier slots stay filled.
				Status = False
			End Try
			Return Status
		End Function

        ''' <summary>
        ''' Always replaces dsHtmlText with a new DataSet holding one table named HtmlText, with
        ''' fifteen typed columns named after the properties. ToDataSet writes by these names, and
        ''' FromDataSet and the DataSet-based bag builders read by them, so renaming a column means
        ''' renaming it in all of those places. It returns True unless an exception occurs.
        ''' </summary>
        Public Function CreateDataset(ByRef dsHtmlText As DataSet) As Boolean
            Dim Status As Boolean = True
            Try
                Dim tblHtmlText As DataTable
                Dim colHtmlText As DataColumn
                dsHtmlText = New DataSet
                tblHtmlText = dsHtmlText.Tables.Add("HtmlText")
                ' Only the key column is kept in a variable, because the PrimaryKey assignment
                ' below needs it.
                colHtmlText = tblHtmlText.Columns.Add("IDHtmlText", System.Type.GetType("System.Int32"))
                tblHtmlText.Columns.Add("CreatedByUsersID", System.Type.GetType("System.Int32"))
                tblHtmlText.Columns.Add("OwnerUserID", System.Type.GetType("System.Int32"))
                tblHtmlText.Columns.Add("CreatedDate", System.Type.GetType("System.DateTime"))
                tblHtmlText.Columns.Add("Title", System.Type.GetType("System.String"))
                tblHtmlText.Columns.Add("DesktopHtml", System.Type.GetType("System.String"))
                tblHtmlText.Columns.Add("MobileSummary", System.Type.GetType("System.String"))
                tblHtmlText.Columns.Add("MobileDetails", System.Type.GetType("System.String"))
                tblHtmlText.Columns.Add("PortalID", System.Type.GetType("System.Int32"))
                tblHtmlText.Columns.Add("Release", System.Type.GetType("System.Int32"))
                tblHtmlText.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
                tblHtmlText.Columns.Add("HTMLTypeID", System.Type.GetType("System.Int32"))
                tblHtmlText.Columns.Add("SuggestedFlag", System.Type.GetType("System.Int32"))
                tblHtmlText.Columns.Add("AutoActivate", System.Type.GetType("System.Boolean"))
                tblHtmlText.Columns.Add("cssContainer", System.Type.GetType("System.String"))
                ' Making IDHtmlText the primary key makes it unique and not null within the table.
                ' A second row with the same ID, or a row with no ID, raises a constraint
                ' exception when it is added.
                tblHtmlText.PrimaryKey = New DataColumn() {colHtmlText}
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Status = False
            End Try
            Return Status
        End Function

        ''' <summary>
        ''' Builds an editable bag through CreatePropertyBag and fills each entry's value. The
        ''' values come from this object's fields when objHtmlText is Nothing, or from objHtmlText's
        ''' properties otherwise. If CreatePropertyBag fails, this returns Nothing at once. An
        ''' exception while filling also ends in Nothing, never in a half-filled bag.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objHtmlText As HtmlText = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Dim pbReturn As PropertyBag = Nothing
            Try
                'Create the bag to return
                If Me.CreatePropertyBag(pbReturn, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                If objHtmlText Is Nothing Then
                    'Assign value loaded in this object
                    pbReturn.Properties.Item("IDHtmlText").InitializeValues(Me._IDHtmlText)
                    pbReturn.Properties.Item("CreatedByUsersID").InitializeValues(Me._CreatedByUsersID)
                    pbReturn.Properties.Item("OwnerUserID").InitializeValues(Me._OwnerUserID)
                    pbReturn.Properties.Item("CreatedDate").InitializeValues(Me._CreatedDate)
                    pbReturn.Properties.Item("Title").InitializeValues(Me._Title)
                    pbReturn.Properties.Item("DesktopHtml").InitializeValues(Me._DesktopHtml)
                    pbReturn.Properties.Item("MobileSummary").InitializeValues(Me._MobileSummary)
                    pbReturn.Properties.Item("MobileDetails").InitializeValues(Me._MobileDetails)
                    pbReturn.Properties.Item("PortalID").InitializeValues(Me._PortalID)
                    pbReturn.Properties.Item("Release").InitializeValues(Me._Release)
                    pbReturn.Properties.Item("LastUpdated").InitializeValues(Me._LastUpdated)
                    pbReturn.Properties.Item("HTMLTypeID").InitializeValues(Me._HTMLTypeID)
                    pbReturn.Properties.Item("SuggestedFlag").InitializeValues(Me._SuggestedFlag)
                    pbReturn.Properties.Item("AutoActivate").InitializeValues(Me._AutoActivate)
                    pbReturn.Properties.Item("cssContainer").InitializeValues(Me._cssContainer)
                Else
                    ' Reads through the getters of the given object; that object is only read,
                    ' never changed or reassigned.
                    pbReturn.Properties.Item("IDHtmlText").InitializeValues(objHtmlText.IDHtmlText)
                    pbReturn.Properties.Item("CreatedByUsersID").InitializeValues(objHtmlText.CreatedByUsersID)
                    pbReturn.Properties.Item("OwnerUserID").InitializeValues(objHtmlText.OwnerUserID)
                    pbReturn.Properties.Item("CreatedDate").InitializeValues(objHtmlText.CreatedDate)
                    pbReturn.Properties.Item("Title").InitializeValues(objHtmlText.Title)
                    pbReturn.Properties.Item("DesktopHtml").InitializeValues(objHtmlText.DesktopHtml)
                    pbReturn.Properties.Item("MobileSummary").InitializeValues(objHtmlText.MobileSummary)
                    pbReturn.Properties.Item("MobileDetails").InitializeValues(objHtmlText.MobileDetails)
                    pbReturn.Properties.Item("PortalID").InitializeValues(objHtmlText.PortalID)
                    pbReturn.Properties.Item("Release").InitializeValues(objHtmlText.Release)
                    pbReturn.Properties.Item("LastUpdated").InitializeValues(objHtmlText.LastUpdated)
                    pbReturn.Properties.Item("HTMLTypeID").InitializeValues(objHtmlText.HTMLTypeID)
                    pbReturn.Properties.Item("SuggestedFlag").InitializeValues(objHtmlText.SuggestedFlag)
                    pbReturn.Properties.Item("AutoActivate").InitializeValues(objHtmlText.AutoActivate)
                    pbReturn.Properties.Item("cssContainer").InitializeValues(objHtmlText.cssContainer)
                End If
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                pbReturn = Nothing
            End Try
            Return pbReturn
        End Function

		''' <summary>
		''' This overload is chosen when the first argument is a DataSet. It reads one row, picked
		''' by RowIndex in DataView order, from the table at TableIndex. When RowIndex is not below
		''' the row count, for example RowIndex 3 with 3 rows, the bag is returned with every entry
		''' present but no values set, rather than Nothing.
		''' </summary>
		Public Function ToPropertyBag(ByRef dsHtmlText As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Dim pbReturn As PropertyBag = Nothing
			' A null DataSet still gives a bag, built with the defaults: DefaultProperty becomes
			' IDHtmlText and DisplayProperty is Nothing, whatever arguments were passed.
			If dsHtmlText Is Nothing Then Return Me.CreatePropertyBag(pbReturn, Nothing, Nothing)
			Dim Status As Boolean = True
			Try
				'Create the bag to return
				If Me.CreatePropertyBag(pbReturn, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
				Dim dvHtmlText As DataView
				dvHtmlText = New DataView(dsHtmlText.Tables(TableIndex))
				' A negative RowIndex passes this test, since Count is never below 0. Item then
				' throws, and the Catch turns that into Nothing.
				If dvHtmlText.Count > RowIndex Then
                    Dim drHtmlText As DataRowView = dvHtmlText.Item(RowIndex)
                    ' Column values are passed as the raw row objects, so a DBNull reaches
                    ' InitializeValues unchanged.
                    pbReturn.Properties.Item("IDHtmlText").InitializeValues(drHtmlText("IDHtmlText"))
                    pbReturn.Properties.Item("CreatedByUsersID").InitializeValues(drHtmlText("CreatedByUsersID"))
                    pbReturn.Properties.Item("OwnerUserID").InitializeValues(drHtmlText("OwnerUserID"))
                    pbReturn.Properties.Item("CreatedDate").InitializeValues(drHtmlText("CreatedDate"))
                    pbReturn.Properties.Item("Title").InitializeValues(drHtmlText("Title"))
                    pbReturn.Properties.Item("DesktopHtml").InitializeValues(drHtmlText("DesktopHtml"))
                    pbReturn.Properties.Item("MobileSummary").InitializeValues(drHtmlText("MobileSummary"))
                    pbReturn.Properties.Item("MobileDetails").InitializeValues(drHtmlText("MobileDetails"))
                    pbReturn.Properties.Item("PortalID").InitializeValues(drHtmlText("PortalID"))
                    pbReturn.Properties.Item("Release").InitializeValues(drHtmlText("Release"))
                    pbReturn.Properties.Item("LastUpdated").InitializeValues(drHtmlText("LastUpdated"))
                    pbReturn.Properties.Item("HTMLTypeID").InitializeValues(drHtmlText("HTMLTypeID"))
                    pbReturn.Properties.Item("SuggestedFlag").InitializeValues(drHtmlText("SuggestedFlag"))
                    pbReturn.Properties.Item("AutoActivate").InitializeValues(drHtmlText("AutoActivate"))
                    pbReturn.Properties.Item("cssContainer").InitializeValues(drHtmlText("cssContainer"))
				End If
			Catch ex As Exception
				If Me.ThrowErrors Then
					Me.RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				pbReturn = Nothing
			End Try
			Return pbReturn
		End Function

        ''' <summary>
        ''' Uses the same row selection, null-DataSet handling and out-of-range handling as the
        ''' DataSet overload of ToPropertyBag. The bag comes from CreatePreviewBag instead, so
        ''' string fields get PropertyRoleSpec entries. A null DataSet still returns the editable
        ''' bag from CreatePropertyBag.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsHtmlText As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Dim pbReturn As PropertyBag = Nothing
            If dsHtmlText Is Nothing Then Return Me.CreatePropertyBag(pbReturn, Nothing, Nothing)
            Dim Status As Boolean = True
            Try
                'Create the preview bag to return
                If Me.CreatePreviewBag(pbReturn, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim dvHtmlText As DataView
                dvHtmlText = New DataView(dsHtmlText.Tables(TableIndex))
                If dvHtmlText.Count > RowIndex Then
                    Dim drHtmlText As DataRowView = dvHtmlText.Item(RowIndex)
                    pbReturn.Properties.Item("IDHtmlText").InitializeValues(drHtmlText("IDHtmlText"))
                    pbReturn.Properties.Item("CreatedByUsersID").InitializeValues(drHtmlText("CreatedByUsersID"))
                    pbReturn.Properties.Item("OwnerUserID").InitializeValues(drHtmlText("OwnerUserID"))
                    pbReturn.Properties.Item("CreatedDate").InitializeValues(drHtmlText("CreatedDate"))
                    pbReturn.Properties.Item("Title").InitializeValues(drHtmlText("Title"))
                    pbReturn.Properties.Item("DesktopHtml").InitializeValues(drHtmlText("DesktopHtml"))
                    pbReturn.Properties.Item("MobileSummary").InitializeValues(drHtmlText("MobileSummary"))
                    pbReturn.Properties.Item("MobileDetails").InitializeValues(drHtmlText("MobileDetails"))
                    pbReturn.Properties.Item("PortalID").InitializeValues(drHtmlText("PortalID"))
                    pbReturn.Properties.Item("Release").InitializeValues(drHtmlText("Release"))
                    pbReturn.Properties.Item("LastUpdated").InitializeValues(drHtmlText("LastUpdated"))
                    pbReturn.Properties.Item("HTMLTypeID").InitializeValues(drHtmlText("HTMLTypeID"))
                    pbReturn.Properties.Item("SuggestedFlag").InitializeValues(drHtmlText("SuggestedFlag"))
                    pbReturn.Properties.Item("AutoActivate").InitializeValues(drHtmlText("AutoActivate"))
                    pbReturn.Properties.Item("cssContainer").InitializeValues(drHtmlText("cssContainer"))
                End If
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                pbReturn = Nothing
            End Try
            Return pbReturn
        End Function

		''' <summary>
		''' Returns a Hashtable with one entry per row of the table at TableIndex. The key is that
		''' row's read-only preview bag, and the value is a label. The label comes from aHash under
		''' the row's IDHtmlText as a string, or is the row's Title when aHash is Nothing or lacks
		''' that key. For a row with ID 42 and aHash holding "42", the value is
		''' aHash.Items("42").value. A null DataSet gives an empty Hashtable.
		''' </summary>
		Public Function ToPreviewBags(ByRef dsHtmlText As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
			Dim htReturn As New Hashtable
			Dim oPropertyBag As PropertyBag = Nothing
			If dsHtmlText Is Nothing Then Return htReturn
			Try
				Dim dvHtmlText As DataView = New DataView(dsHtmlText.Tables(TableIndex))
				For Each drHtmlText As DataRowView In dvHtmlText
					'Create the preview bag for this row
					If Me.CreatePreviewBag(oPropertyBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    oPropertyBag.Properties.Item("IDHtmlText").InitializeValues(drHtmlText("IDHtmlText"))
                    oPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(drHtmlText("CreatedByUsersID"))
                    oPropertyBag.Properties.Item("OwnerUserID").InitializeValues(drHtmlText("OwnerUserID"))
                    oPropertyBag.Properties.Item("CreatedDate").InitializeValues(drHtmlText("CreatedDate"))
                    oPropertyBag.Properties.Item("Title").InitializeValues(drHtmlText("Title"))
                    oPropertyBag.Properties.Item("DesktopHtml").InitializeValues(drHtmlText("DesktopHtml"))
                    oPropertyBag.Properties.Item("MobileSummary").InitializeValues(drHtmlText("MobileSummary"))
                    oPropertyBag.Properties.Item("MobileDetails").InitializeValues(drHtmlText("MobileDetails"))
                    oPropertyBag.Properties.Item("PortalID").InitializeValues(drHtmlText("PortalID"))
                    oPropertyBag.Properties.Item("Release").InitializeValues(drHtmlText("Release"))
                    oPropertyBag.Properties.Item("LastUpdated").InitializeValues(drHtmlText("LastUpdated"))
                    oPropertyBag.Properties.Item("HTMLTypeID").InitializeValues(drHtmlText("HTMLTypeID"))
                    oPropertyBag.Properties.Item("SuggestedFlag").InitializeValues(drHtmlText("SuggestedFlag"))
                    oPropertyBag.Properties.Item("AutoActivate").InitializeValues(drHtmlText("AutoActivate"))
                    oPropertyBag.Properties.Item("cssContainer").InitializeValues(drHtmlText("cssContainer"))
					' CStr turns an Integer key such as 42 into "42" to match aHash's string keys.
					' A DBNull in that column throws and ends in an empty result. AndAlso keeps
					' ContainsKey from running when aHash is Nothing.
					If (Not aHash Is Nothing) AndAlso aHash.ContainsKey(CStr(drHtmlText("IDHtmlText"))) Then
						htReturn.Add(oPropertyBag, aHash.Items(CStr(drHtmlText("IDHtmlText"))).value)
					Else
						' The label is the raw Title column value, so it can be DBNull if the row
						' holds no title.
						htReturn.Add(oPropertyBag, drHtmlText("Title"))
					End If
				Next
			Catch ex As Exception
				If Me.ThrowErrors Then
					Me.RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				' An exception replaces the result with a fresh empty Hashtable, dropping the
				' entries added for earlier rows.
				htReturn = New Hashtable
			End Try
			Return htReturn
		End Function

		''' <summary>
		''' Copies bag values into this object, or into objHtmlText when one is given. With
		''' CreateIfNothing True and no object passed, a new HtmlText is created, filled through its
		''' setters and handed back through the ByRef parameter, and this object is left untouched.
		''' It returns False for a null bag or any failure. A failure can leave the target partly
		''' updated, because fields are assigned one by one.
		''' </summary>
		Public Function FromPropertyBag(ByRef pbHtmlText As PropertyBag, Optional ByRef objHtmlText As HtmlText = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
			If pbHtmlText Is Nothing Then Return False
			Dim Status As Boolean = True
			Try
				' And evaluates both operands, which makes no difference here since neither has
				' side effects.
				If CreateIfNothing And (objHtmlText Is Nothing) Then objHtmlText = New HtmlText
				If objHtmlText Is Nothing Then
                    ' This branch writes the fields directly, so no PropertyChange fires and
                    ' _IsDirty stays as it was. Values read through Value are Object and are
                    ' converted when assigned; a value that cannot convert to the field's type
                    ' throws, and the method returns False. Four integer fields are read through
                    ' RawValue.ToInt32 instead.
                    Me._IDHtmlText = pbHtmlText.Properties.Item("IDHtmlText").Value
                    Me._CreatedByUsersID = pbHtmlText.Properties.Item("CreatedByUsersID").RawValue.ToInt32
                    Me._OwnerUserID = pbHtmlText.Properties.Item("OwnerUserID").RawValue.ToInt32
                    Me._CreatedDate = pbHtmlText.Properties.Item("CreatedDate").Value
                    Me._Title = pbHtmlText.Properties.Item("Title").Value
                    Me._DesktopHtml = pbHtmlText.Properties.Item("DesktopHtml").Value
                    Me._MobileSummary = pbHtmlText.Properties.Item("MobileSummary").Value
                    Me._MobileDetails = pbHtmlText.Properties.Item("MobileDetails").Value
                    Me._PortalID = pbHtmlText.Properties.Item("PortalID").RawValue.ToInt32
                    Me._Release = pbHtmlText.Properties.Item("Release").Value
                    Me._LastUpdated = pbHtmlText.Properties.Item("LastUpdated").Value
                    Me._HTMLTypeID = pbHtmlText.Properties.Item("HTMLTypeID").RawValue.ToInt32
                    Me._SuggestedFlag = pbHtmlText.Properties.Item("SuggestedFlag").Value
                    Me._AutoActivate = pbHtmlText.Properties.Item("AutoActivate").Value
                    Me._cssContainer = pbHtmlText.Properties.Item("cssContainer").Value
				Else
                    ' This branch goes through the public setters. Each differing value raises
                    ' PropertyChange, can be cancelled, and marks objHtmlText dirty. The key is
                    ' set first, through IDHtmlText and then ID.
                    objHtmlText.IDHtmlText = pbHtmlText.Properties.Item("IDHtmlText").Value
                    objHtmlText.CreatedByUsersID = pbHtmlText.Properties.Item("CreatedByUsersID").RawValue.ToInt32
                    objHtmlText.OwnerUserID = pbHtmlText.Properties.Item("OwnerUserID").RawValue.ToInt32
                    objHtmlText.CreatedDate = pbHtmlText.Properties.Item("CreatedDate").Value
                    objHtmlText.Title = pbHtmlText.Properties.Item("Title").Value
                    objHtmlText.DesktopHtml = pbHtmlText.Properties.Item("DesktopHtml").Value
                    objHtmlText.MobileSummary = pbHtmlText.Properties.Item("MobileSummary").Value
                    objHtmlText.MobileDetails = pbHtmlText.Properties.Item("MobileDetails").Value
                    objHtmlText.PortalID = pbHtmlText.Properties.Item("PortalID").RawValue.ToInt32
                    objHtmlText.Release = pbHtmlText.Properties.Item("Release").Value
                    objHtmlText.LastUpdated = pbHtmlText.Properties.Item("LastUpdated").Value
                    objHtmlText.HTMLTypeID = pbHtmlText.Properties.Item("HTMLTypeID").RawValue.ToInt32
                    objHtmlText.SuggestedFlag = pbHtmlText.Properties.Item("SuggestedFlag").Value
                    objHtmlText.AutoActivate = pbHtmlText.Properties.Item("AutoActivate").Value
                    objHtmlText.cssContainer = pbHtmlText.Properties.Item("cssContainer").Value
				End If
			Catch ex As Exception
				If Me.ThrowErrors Then
					Me.RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Status = False
			End Try
			Return Status
		End Function

		''' <summary>
		''' Builds a bag with no values that describes all fifteen fields. Each entry takes its
		''' title, category and description from the matching PropertyDefinition that LoadProperties
		''' registers. The two user-ID fields use PropertyUserSpec, text fields use PropertyTextSpec
		''' with a per-field number as last argument, and the rest use plain PropertySpec. The new
		''' bag is both assigned to pbBag and returned; after an exception both are Nothing.
		''' </summary>
		Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Try
				pbBag = New PropertyBag
                Dim oSpec As PropertySpec
                oSpec = New PropertySpec("IDHtmlText", Me.Properties("IDHtmlText").Title, GetType(Integer), Me.Properties("IDHtmlText").Category, Me.Properties("IDHtmlText").Description)
                ' The key entry is read-only, so editors built from this bag cannot change the
                ' record's ID.
                oSpec.IsReadOnly = True
                ' DisplayProperty is copied as given, Nothing included, whereas a Nothing
                ' DefaultProperty is replaced by IDHtmlText.
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDHtmlText"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                ' Entries are added in field declaration order, starting with the key.
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertyUserSpec("CreatedByUsersID", Me.Properties("CreatedByUsersID").Title, GetType(Integer), Me.Properties("CreatedByUsersID").Category, Me.Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertyUserSpec("OwnerUserID", Me.Properties("OwnerUserID").Title, GetType(Integer), Me.Properties("OwnerUserID").Category, Me.Properties("OwnerUserID").Description)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertySpec("CreatedDate", Me.Properties("CreatedDate").Title, GetType(DateTime), Me.Properties("CreatedDate").Category, Me.Properties("CreatedDate").Description)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertyTextSpec("Title", Me.Properties("Title").Title, GetType(String), Me.Properties("Title").Category, Me.Properties("Title").Description, "", 150)
                pbBag.Properties.Add(oSpec)
                ' DesktopHtml and MobileDetails share the number 1073741823 as last argument,
                ' while Title, MobileSummary and cssContainer get 150, 300 and 50.
                oSpec = New PropertyTextSpec("DesktopHtml", Me.Properties("DesktopHtml").Title, GetType(String), Me.Properties("DesktopHtml").Category, Me.Properties("DesktopHtml").Description, "", 1073741823)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertyTextSpec("MobileSummary", Me.Properties("MobileSummary").Title, GetType(String), Me.Properties("MobileSummary").Category, Me.Properties("MobileSummary").Description, "", 300)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertyTextSpec("MobileDetails", Me.Properties("MobileDetails").Title, GetType(String), Me.Properties("MobileDetails").Category, Me.Properties("MobileDetails").Description, "", 1073741823)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(Integer), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertySpec("Release", Me.Properties("Release").Title, GetType(Integer), Me.Properties("Release").Category, Me.Properties("Release").Description)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertySpec("HTMLTypeID", Me.Properties("HTMLTypeID").Title, GetType(Integer), Me.Properties("HTMLTypeID").Category, Me.Properties("HTMLTypeID").Description)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertySpec("SuggestedFlag", Me.Properties("SuggestedFlag").Title, GetType(Integer), Me.Properties("SuggestedFlag").Category, Me.Properties("SuggestedFlag").Description)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertySpec("AutoActivate", Me.Properties("AutoActivate").Title, GetType(Boolean), Me.Properties("AutoActivate").Category, Me.Properties("AutoActivate").Description)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertyTextSpec("cssContainer", Me.Properties("cssContainer").Title, GetType(String), Me.Properties("cssContainer").Category, Me.Properties("cssContainer").Description, "", 50)
                pbBag.Properties.Add(oSpec)
			Catch ex As Exception
				If Me.ThrowErrors Then
					Me.RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				pbBag = Nothing
			End Try
			Return pbBag
		End Function

		''' <summary>
		''' Mirrors CreatePropertyBag, except that each string field, cssContainer included, gets a
		''' PropertyRoleSpec with True as last argument instead of a PropertyTextSpec. The bag's
		''' IsReadOnly is set from the parameter, True by default, after all entries are added.
		''' </summary>
		Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Try
				pbBag = New PropertyBag
                Dim oSpec As PropertySpec
                oSpec = New PropertySpec("IDHtmlText", Me.Properties("IDHtmlText").Title, GetType(Integer), Me.Properties("IDHtmlText").Category, Me.Properties("IDHtmlText").Description)
                oSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDHtmlText"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertyUserSpec("CreatedByUsersID", Me.Properties("CreatedByUsersID").Title, GetType(Integer), Me.Properties("CreatedByUsersID").Category, Me.Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertyUserSpec("OwnerUserID", Me.Properties("OwnerUserID").Title, GetType(Integer), Me.Properties("OwnerUserID").Category, Me.Properties("OwnerUserID").Description)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertySpec("CreatedDate", Me.Properties("CreatedDate").Title, GetType(DateTime), Me.Properties("CreatedDate").Category, Me.Properties("CreatedDate").Description)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertyRoleSpec("Title", Me.Properties("Title").Title, GetType(String), Me.Properties("Title").Category, Me.Properties("Title").Description, True)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertyRoleSpec("DesktopHtml", Me.Properties("DesktopHtml").Title, GetType(String), Me.Properties("DesktopHtml").Category, Me.Properties("DesktopHtml").Description, True)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertyRoleSpec("MobileSummary", Me.Properties("MobileSummary").Title, GetType(String), Me.Properties("MobileSummary").Category, Me.Properties("MobileSummary").Description, True)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertyRoleSpec("MobileDetails", Me.Properties("MobileDetails").Title, GetType(String), Me.Properties("MobileDetails").Category, Me.Properties("MobileDetails").Description, True)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(Integer), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertySpec("Release", Me.Properties("Release").Title, GetType(Integer), Me.Properties("Release").Category, Me.Properties("Release").Description)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertySpec("HTMLTypeID", Me.Properties("HTMLTypeID").Title, GetType(Integer), Me.Properties("HTMLTypeID").Category, Me.Properties("HTMLTypeID").Description)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertySpec("SuggestedFlag", Me.Properties("SuggestedFlag").Title, GetType(Integer), Me.Properties("SuggestedFlag").Category, Me.Properties("SuggestedFlag").Description)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertySpec("AutoActivate", Me.Properties("AutoActivate").Title, GetType(Boolean), Me.Properties("AutoActivate").Category, Me.Properties("AutoActivate").Description)
                pbBag.Properties.Add(oSpec)
                oSpec = New PropertyRoleSpec("cssContainer", Me.Properties("cssContainer").Title, GetType(String), Me.Properties("cssContainer").Category, Me.Properties("cssContainer").Description, True)
                pbBag.Properties.Add(oSpec)
                ' Set last. The key entry stays read-only even when IsReadOnly is passed as False.
                pbBag.IsReadOnly = IsReadOnly
			Catch ex As Exception
				If Me.ThrowErrors Then
					Me.RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				pbBag = Nothing
			End Try
			Return pbBag
		End Function

		''' <summary>
		''' Registers one PropertyDefinition per field, keyed by the same fifteen names the bag
		''' builders look up. A field added to the bags needs a matching entry here, or it has no
		''' definition to take its Title, Category and Description from.
		''' </summary>
		Protected Overrides Sub LoadProperties()
            Me.Properties.Add("IDHtmlText", New PropertyDefinition("IDHtmlText"))
            Me.Properties.Add("CreatedByUsersID", New PropertyDefinition("CreatedByUsersID"))
            Me.Properties.Add("OwnerUserID", New PropertyDefinition("OwnerUserID"))
            Me.Properties.Add("CreatedDate", New PropertyDefinition("CreatedDate"))
            Me.Properties.Add("Title", New PropertyDefinition("Title"))
            Me.Properties.Add("DesktopHtml", New PropertyDefinition("DesktopHtml"))
            Me.Properties.Add("MobileSummary", New PropertyDefinition("MobileSummary"))
            Me.Properties.Add("MobileDetails", New PropertyDefinition("MobileDetails"))
            Me.Properties.Add("PortalID", New PropertyDefinition("PortalID"))
            Me.Properties.Add("Release", New PropertyDefinition("Release"))
            Me.Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated"))
            Me.Properties.Add("HTMLTypeID", New PropertyDefinition("HTMLTypeID"))
            Me.Properties.Add("SuggestedFlag", New PropertyDefinition("SuggestedFlag"))
            Me.Properties.Add("AutoActivate", New PropertyDefinition("AutoActivate"))
            Me.Properties.Add("cssContainer", New PropertyDefinition("cssContainer"))
		End Sub

		''' <summary>
		''' Reports Object, since the record is not a primitive. The conversions below each project
		''' it onto IDHtmlText, except ToDateTime.
		''' </summary>
		Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
			Return TypeCode.Object
		End Function

		''' <summary>
		''' Positive keys give True. Zero, the value of a new unfilled object, and negative keys
		''' give False.
		''' </summary>
		Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            If Me._IDHtmlText > 0 Then Return True
			Return False
		End Function

		''' <summary>
		''' Convert.ToByte throws OverflowException for keys outside 0 to 255, for example ID 300.
		''' </summary>
		Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            Return Convert.ToByte(Me._IDHtmlText)
		End Function

		''' <summary>
		''' Gives the character whose code equals the key, for example 65 gives "A", and throws
		''' OverflowException outside 0 to 65535.
		''' </summary>
		Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            Return Convert.ToChar(Me._IDHtmlText)
		End Function

		''' <summary>
		''' The only conversion not based on the key: it returns LastUpdated and ignores provider.
		''' </summary>
		Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
			Return Me._LastUpdated
		End Function

		''' <summary>
		''' Every Integer key fits a Decimal exactly, so this never overflows.
		''' </summary>
		Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            Return Convert.ToDecimal(Me._IDHtmlText)
		End Function

		''' <summary>
		''' Every Integer fits a Double exactly, so the key comes back unchanged in value.
		''' </summary>
		Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return Convert.ToDouble(Me._IDHtmlText)
		End Function

		''' <summary>
		''' Throws OverflowException for keys outside -32768 to 32767.
		''' </summary>
		Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            Return Convert.ToInt16(Me._IDHtmlText)
		End Function

		''' <summary>
		''' Returns the field itself with no conversion, so it cannot overflow.
		''' </summary>
		Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            Return Me._IDHtmlText
		End Function

		''' <summary>
		''' Widening to Long always succeeds.
		''' </summary>
		Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(Me._IDHtmlText)
		End Function

		''' <summary>
		''' Throws OverflowException for keys outside -128 to 127.
		''' </summary>
		Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            Return Convert.ToSByte(Me._IDHtmlText)
		End Function

		''' <summary>
		''' Single keeps integers exactly only up to 16777216 in magnitude. Larger keys, such as
		''' 16777217, come back rounded.
		''' </summary>
		Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            Return Convert.ToSingle(Me._IDHtmlText)
		End Function

		''' <summary>
		''' Ignores provider and formats the key with Convert.ToString, giving the same digits as
		''' the parameterless ToString.
		''' </summary>
		Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            Return Convert.ToString(Me._IDHtmlText)
		End Function

		''' <summary>
		''' Convert.ChangeType receives the key, not this object, so the result is whatever an Int32
		''' converts to, for example "42" for String. It throws InvalidCastException for target
		''' types an Int32 cannot convert to, such as DateTime.
		''' </summary>
		Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            Return Convert.ChangeType(Me._IDHtmlText, conversionType)
		End Function

		''' <summary>
		''' All three unsigned conversions throw OverflowException for a negative key. ToUInt16 also
		''' throws for keys above 65535.
		''' </summary>
		Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            Return Convert.ToUInt16(Me._IDHtmlText)
		End Function

		Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            Return Convert.ToUInt32(Me._IDHtmlText)
		End Function

		Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            Return Convert.ToUInt64(Me._IDHtmlText)
		End Function

    End Class
End Namespace
