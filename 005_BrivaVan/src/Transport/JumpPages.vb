' Holds one jump-page record of nineteen fields and moves it between private fields, typed
' properties, a one-table DataSet and PropertyBag objects. Property setters send each real change
' through the base PropertyChange hook, which may cancel it. Accepted changes set _IsDirty and
' re-run Validate, while constructors, Fill and the DataSet and bag loaders write fields directly
' and skip both. The DataSet and bag methods act on this instance when no object or array is
' passed, and on the given objects otherwise. Their errors go to RaiseError or
' ExceptionManager.Publish, chosen by ThrowErrors, after which the method returns a failure value.
' The IConvertible members mostly answer from the record ID.
Imports System
Imports System.Data
Imports System.Xml.Serialization
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Support

Namespace Transport
    ''' <summary>
    ''' The type serializes under the root element JumpPages with each value property as an XML
    ''' attribute; ID is marked XmlIgnore, so the key travels only as the IDJumpPages attribute. The
    ''' table name JumpPages is repeated as a literal in CreateDataset and ToDataSet, and those
    ''' places must agree.
    ''' </summary>
    <Serializable(), System.Xml.Serialization.XmlRoot("JumpPages")> Public Class JumpPages
        Inherits beldaVan.Transport.Base
        Implements IConvertible

#Region " Class Member Declarations "
        ''' <summary>
        ''' _IDJumpPages is the record key: Equals compares only it, ToString and most IConvertible
        ''' members convert it, and CreateDataset makes its column the primary key. A freshly built
        ''' object holds 0 here until a key is assigned or loaded.
        ''' </summary>
        Private _IDJumpPages, _CreatedByUsersID As Int32
        ''' <summary>
        ''' Every constructor starts this at #1/1/1970# rather than at Date's own default, so an
        ''' unsaved record shows that value until CreatedDate is set, filled or loaded.
        ''' </summary>
        Private _CreatedDate As Date
        Private _Title As String
        Private _JumpKey As String
        Private _JumpPass As String
        Private _Description As String
        Private _URL As String
        ''' <summary>
        ''' No constructor resets _Internal before its own assignments, so the parameterless and
        ''' cache constructors leave it at the Boolean default False.
        ''' </summary>
        Private _Internal As Boolean
        Private _TabID As Int32
        Private _ElementsID As Int32
        Private _jPortalID As Int32
        Private _AppendVars As String
        Private _jumpType As Int32
        Private _jumpItemID As Int32
        Private _PortalID, _Release As Int32
        ''' <summary>
        ''' Stamped with Now() when the object is built, so two fresh objects made a moment apart
        ''' differ here even when every other field matches; no other setter refreshes it.
        ''' </summary>
        Private _LastUpdated As DateTime
        Private _AuthorizedRoles As String
#End Region

#Region " Constructors "
        ''' <summary>
        ''' Validate inspects no field and only sets _Valid to True. Every constructor, Fill and
        ''' each accepted setter change call it, so adding real checks here changes all of those
        ''' paths at once.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub

        ''' <summary>
        ''' In Visual Basic, assigning Nothing to an Int32 stores 0, so every numeric field starts
        ''' at 0, and the string fields start as "" rather than Nothing. The base constructor
        ''' receives the name JumpPages before any field is touched.
        ''' </summary>
        Public Sub New()
            MyBase.New("JumpPages")
            _IDJumpPages = Nothing
            _CreatedByUsersID = Nothing
            _CreatedDate = #1/1/1970#
            _Title = ""
            _JumpKey = ""
            _JumpPass = ""
            _Description = ""
            _URL = ""
            _TabID = Nothing
            _ElementsID = Nothing
            _jPortalID = Nothing
            _AppendVars = ""
            _jumpType = Nothing
            _jumpItemID = Nothing
            _PortalID = Nothing
            _Release = Nothing
            _LastUpdated = Now()
            _AuthorizedRoles = ""
            Validate()
        End Sub

        ''' <summary>
        ''' Applies the same defaults as the parameterless constructor, then keeps the given cache
        ''' in the inherited Cache property before validating. Array elements that FromDataSet
        ''' creates use the parameterless constructor, so they get no cache.
        ''' </summary>
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("JumpPages")
            _IDJumpPages = Nothing
            _CreatedByUsersID = Nothing
            _CreatedDate = #1/1/1970#
            _Title = ""
            _JumpKey = ""
            _JumpPass = ""
            _Description = ""
            _URL = ""
            _TabID = Nothing
            _ElementsID = Nothing
            _jPortalID = Nothing
            _AppendVars = ""
            _jumpType = Nothing
            _jumpItemID = Nothing
            _PortalID = Nothing
            _Release = Nothing
            _LastUpdated = Now()
            _AuthorizedRoles = ""
            Me.Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' The default assignments are all overwritten by the arguments that follow, _Internal
        ''' included. Fields are written directly, so PropertyChange is not raised and _IsDirty
        ''' keeps whatever value the base gave it.
        ''' </summary>
        Public Sub New(ByVal IDJumpPages As Int32, ByVal CreatedByUsersID As Int32, ByVal CreatedDate As Date, ByVal Title As String, ByVal JumpKey As String, ByVal JumpPass As String, ByVal Description As String, ByVal URL As String, ByVal Internal As Boolean, ByVal TabID As Int32, ByVal ElementsID As Int32, ByVal jPortalID As Int32, ByVal AppendVars As String, ByVal jumpType As Int32, ByVal jumpItemID As Int32, ByVal PortalID As Int32, ByVal Release As Int32, ByVal LastUpdated As DateTime, ByVal AuthorizedRoles As String)
            MyBase.New("JumpPages")
            _IDJumpPages = Nothing
            _CreatedByUsersID = Nothing
            _CreatedDate = #1/1/1970#
            _Title = ""
            _JumpKey = ""
            _JumpPass = ""
            _Description = ""
            _URL = ""
            _TabID = Nothing
            _ElementsID = Nothing
            _jPortalID = Nothing
            _AppendVars = ""
            _jumpType = Nothing
            _jumpItemID = Nothing
            _PortalID = Nothing
            _Release = Nothing
            _LastUpdated = Now()
            _AuthorizedRoles = ""
            _IDJumpPages = IDJumpPages
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _Title = Title
            _JumpKey = JumpKey
            _JumpPass = JumpPass
            _Description = Description
            _URL = URL
            _Internal = Internal
            _TabID = TabID
            _ElementsID = ElementsID
            _jPortalID = jPortalID
            _AppendVars = AppendVars
            _jumpType = jumpType
            _jumpItemID = jumpItemID
            _PortalID = PortalID
            _Release = Release
            _LastUpdated = LastUpdated
            _AuthorizedRoles = AuthorizedRoles
            Validate()
        End Sub

        ''' <summary>
        ''' Overwrites all nineteen fields in one step without raising PropertyChange or setting
        ''' _IsDirty, then validates. FromDataSet uses it to load each array element, so loading
        ''' rows does not mark elements dirty through this path. The argument order matches the full
        ''' constructor and the DataSet column order.
        ''' </summary>
        Public Sub Fill(ByVal IDJumpPages As Int32, ByVal CreatedByUsersID As Int32, ByVal CreatedDate As Date, ByVal Title As String, ByVal JumpKey As String, ByVal JumpPass As String, ByVal Description As String, ByVal URL As String, ByVal Internal As Boolean, ByVal TabID As Int32, ByVal ElementsID As Int32, ByVal jPortalID As Int32, ByVal AppendVars As String, ByVal jumpType As Int32, ByVal jumpItemID As Int32, ByVal PortalID As Int32, ByVal Release As Int32, ByVal LastUpdated As DateTime, ByVal AuthorizedRoles As String)
            _IDJumpPages = IDJumpPages
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _Title = Title
            _JumpKey = JumpKey
            _JumpPass = JumpPass
            _Description = Description
            _URL = URL
            _Internal = Internal
            _TabID = TabID
            _ElementsID = ElementsID
            _jPortalID = jPortalID
            _AppendVars = AppendVars
            _jumpType = jumpType
            _jumpItemID = jumpItemID
            _PortalID = PortalID
            _Release = Release
            _LastUpdated = LastUpdated
            _AuthorizedRoles = AuthorizedRoles
            Validate()
        End Sub


        ''' <summary>
        ''' Declared Overrides, so it runs whatever the type of the reference. Returns the ID as
        ''' text, so 42 gives "42".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return _IDJumpPages.ToString
        End Function

        ''' <summary>
        ''' Two objects are equal when their runtime types are identical and their IDs match, so a
        ''' subclass instance never equals a JumpPages with the same ID. Two unsaved records both
        ''' hold ID 0, so they compare equal whatever their other fields hold.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
                Return False
            End If

            ' The cast cannot fail here, because the type test above already proved obj is exactly
            ' this type.
            Return CType(obj, JumpPages).IDJumpPages = Me.IDJumpPages
        End Function




        ''' <summary>
        ''' ID is the only place where the key changes with change handling; IDJumpPages just
        ''' forwards to it. It is hidden from XML and from property grids, and it reports the change
        ''' under the name IDJumpPages, so listeners see the same name whichever property the caller
        ''' used.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore(), System.ComponentModel.Browsable(False)> Public Overrides Property ID() As Integer
            Get
                Return _IDJumpPages
            End Get
            Set(ByVal Value As Integer)
                ' Assigning the current value does nothing: no event, no dirty flag and no
                ' validation. For example, setting ID to 7 when it already holds 7 leaves _IsDirty
                ' as it was.
                If Value <> _IDJumpPages Then
                    Dim cancel As Boolean = False
                    ' PropertyChange gets the property name, the new value, the old value and
                    ' cancel. When cancel comes back True, the new value is dropped, _IsDirty
                    ' is not set and Validate is skipped.
                    Me.PropertyChange(Me, "IDJumpPages", Value, _IDJumpPages, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _IDJumpPages = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

#End Region

#Region " Class Property Declarations "
        ''' <summary>
        ''' Reading returns the field. Writing goes through ID, so the cancel check and dirty
        ''' marking for the key live in one setter.
        ''' </summary>
        <XmlAttribute("IDJumpPages"), System.ComponentModel.DescriptionAttribute("The unique id assigned to the record")> Public Property IDJumpPages() As Int32
            Get
                Return _IDJumpPages
            End Get
            Set(ByVal Value As Int32)
                ID = Value
            End Set
        End Property

        ''' <summary>
        ''' Like each setter below, this acts only on a real change, lets PropertyChange veto it,
        ''' and on acceptance marks the object dirty, stores the value and re-runs Validate. Storing
        ''' before the PropertyChange call would let a vetoed value through, and marking dirty
        ''' before the comparison would flag unchanged records.
        ''' </summary>
        <XmlAttribute("CreatedByUsersID"), System.ComponentModel.DescriptionAttribute("")> Public Property CreatedByUsersID() As Int32
            Get
                Return _CreatedByUsersID
            End Get
            Set(ByVal Value As Int32)
                If Value <> _CreatedByUsersID Then
                    Dim cancel As Boolean = False
                    Me.PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _CreatedByUsersID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("CreatedDate"), System.ComponentModel.DescriptionAttribute("")> Public Property CreatedDate() As Date
            Get
                Return _CreatedDate
            End Get
            Set(ByVal Value As Date)
                ' Date inequality compares the full value including the time part, so a value one
                ' second later than the stored one counts as a change and raises PropertyChange.
                If Value <> _CreatedDate Then
                    Dim _
                        cancel _
                            As _
                            Boolean = _
                            False
                    Me.PropertyChange(Me, _
                        "CreatedDate", Value, _
                        _CreatedDate, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _CreatedDate = Value
                        Validate()
                    End If
                End If

            End Set
        End Property

        <XmlAttribute("Title"), System.ComponentModel.DescriptionAttribute("")> Public Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                ' The Visual Basic string <> operator treats Nothing as an empty string. Setting
                ' Title to Nothing while it holds "" is therefore skipped as no change, but
                ' Nothing over "abc" is a change and stores Nothing.
                If Value <> _Title Then
                    Dim cancel As Boolean = False
                    Me.PropertyChange(Me, "Title", Value, _Title, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Title = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("JumpKey"), System.ComponentModel.DescriptionAttribute("")> Public Property JumpKey() As String
            Get
                Return _JumpKey
            End Get
            Set(ByVal Value As String)
                ' Follows the same string rule as Title: "" and Nothing compare equal, and the
                ' comparison follows the Option Compare setting in effect, so under text
                ' comparison a change of letter case alone would be skipped.
                If Value <> _JumpKey Then
                    Dim cancel As Boolean = False
                    Me.PropertyChange(Me, "JumpKey", Value, _JumpKey, _
                        cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _JumpKey = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("JumpPass"), System.ComponentModel.DescriptionAttribute("")> Public Property JumpPass() As String
            Get
                Return _JumpPass
            End Get
            Set(ByVal Value As String)
                ' Both the new string and the old string go to PropertyChange exactly as they are,
                ' so a listener can compare them or veto the change before the field is replaced.
                If Value <> _JumpPass Then
                    Dim cancel As Boolean = False
                    Me.PropertyChange(Me, "JumpPass", Value, _JumpPass, _
                        cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _JumpPass = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Description"), System.ComponentModel.DescriptionAttribute("")> Public Property Description() As String
            Get
                Return _Description
            End Get
            Set(ByVal Value As String)
                ' Description follows the same change pattern. Its bag specs are built separately
                ' in CreatePropertyBag and CreatePreviewBag, so changing this setter does not
                ' affect how the bags describe the field.
                If Value <> _Description Then
                    Dim cancel As Boolean = False
                    Me.PropertyChange(Me, "Description", Value, _
                        _Description, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Description = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("URL"), System.ComponentModel.DescriptionAttribute("")> Public Property URL() As String
            Get
                Return _URL
            End Get
            Set(ByVal Value As String)
                ' The value is neither trimmed nor checked, and Validate accepts anything, so an
                ' empty URL is stored as "" and a Nothing URL is stored as Nothing when the field
                ' held something else.
                If Value <> _URL Then
                    Dim cancel As Boolean = False
                    Me.PropertyChange(Me, "URL", Value, _URL, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _URL = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Internal"), System.ComponentModel.DescriptionAttribute("")> Public Property Internal() As Boolean
            Get
                Return _Internal
            End Get
            Set(ByVal Value As Boolean)
                ' For a Boolean, the only possible change is a flip. Each accepted assignment
                ' therefore toggles the field, and assigning the same value twice in a row raises
                ' PropertyChange only once.
                If Value <> _Internal Then
                    Dim cancel As Boolean = False
                    Me.PropertyChange(Me, "Internal", Value, _
                        _Internal, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Internal = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("TabID"), System.ComponentModel.DescriptionAttribute("")> Public Property TabID() As Int32
            Get
                Return _TabID
            End Get
            Set(ByVal Value As Int32)
                ' Integer fields compare by value: setting TabID from 0 to 0 does nothing, while
                ' setting it from 0 to 5 raises PropertyChange with new value 5 and old value 0.
                If Value <> _TabID Then
                    Dim cancel As Boolean = False
                    Me.PropertyChange(Me, "TabID", Value, _TabID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _TabID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ElementsID"), System.ComponentModel.DescriptionAttribute("")> Public Property ElementsID() As Int32
            Get
                Return _ElementsID
            End Get
            Set(ByVal Value As Int32)
                ' No range check is applied, so negative numbers are stored as given and passed on
                ' unchanged to the DataSet and the bags.
                If Value <> _ElementsID Then
                    Dim cancel As Boolean = False
                    Me.PropertyChange(Me, "ElementsID", Value, _
                        _ElementsID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ElementsID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("jPortalID"), System.ComponentModel.DescriptionAttribute("")> Public Property jPortalID() As Int32
            Get
                Return _jPortalID
            End Get
            Set(ByVal Value As Int32)
                ' jPortalID and PortalID are separate fields with separate setters and separate
                ' columns; changing one never touches the other.
                If Value <> _jPortalID Then
                    Dim cancel As Boolean = False
                    Me.PropertyChange(Me, "jPortalID", Value, _
                        _jPortalID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _jPortalID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("AppendVars"), System.ComponentModel.DescriptionAttribute("")> Public Property AppendVars() As String
            Get
                Return _AppendVars
            End Get
            Set(ByVal Value As String)
                ' AppendVars uses the same string rule as Title, so Nothing and "" count as the
                ' same value.
                If Value <> _AppendVars Then
                    Dim cancel As Boolean = False
                    Me.PropertyChange(Me, "AppendVars", Value, _
                        _AppendVars, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _AppendVars = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("jumpType"), System.ComponentModel.DescriptionAttribute("")> Public Property jumpType() As Int32
            Get
                Return _jumpType
            End Get
            Set(ByVal Value As Int32)
                ' jumpType accepts any Int32; nothing in this type restricts it to a particular
                ' set of values.
                If Value <> _jumpType Then
                    Dim cancel As Boolean = False
                    Me.PropertyChange(Me, "jumpType", Value, _
                        _jumpType, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _jumpType = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("jumpItemID"), System.ComponentModel.DescriptionAttribute("")> Public Property jumpItemID() As Int32
            Get
                Return _jumpItemID
            End Get
            Set(ByVal Value As Int32)
                ' jumpItemID follows the same integer pattern as TabID and is read from bags
                ' through RawValue.ToInt32 rather than Value.
                If Value <> _jumpItemID Then
                    Dim cancel As Boolean = False
                    Me.PropertyChange(Me, "jumpItemID", Value, _
                        _jumpItemID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _jumpItemID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("PortalID"), System.ComponentModel.DescriptionAttribute("")> Public Property PortalID() As Int32
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Int32)
                ' PortalID follows the same integer pattern; like jumpItemID, FromPropertyBag
                ' reads it through RawValue.ToInt32.
                If Value <> _PortalID Then
                    Dim cancel As Boolean = False
                    Me.PropertyChange(Me, "PortalID", Value, _PortalID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _PortalID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Release"), System.ComponentModel.DescriptionAttribute("")> Public Property Release() As Int32
            Get
                Return _Release
            End Get
            Set(ByVal Value As Int32)
                ' Release follows the same integer pattern, but FromPropertyBag reads it through
                ' Value with CType, unlike PortalID.
                If Value <> _Release Then
                    Dim cancel As Boolean = False
                    Me.PropertyChange(Me, "Release", Value, _Release, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Release = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("LastUpdated"), System.ComponentModel.DescriptionAttribute("The last time the record was updated")> Public Property LastUpdated() As DateTime
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As DateTime)
                ' Not = gives the same result as <> for DateTime. Because the constructors stamp
                ' Now(), assigning a stored timestamp to a fresh object almost always counts as a
                ' change.
                If Not Value = _LastUpdated Then
                    Dim cancel As Boolean = False
                    Me.PropertyChange(Me, "LastUpdated", Value, _LastUpdated, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("AuthorizedRoles"), System.ComponentModel.DescriptionAttribute("")> Public Property AuthorizedRoles() As String
            Get
                Return _AuthorizedRoles
            End Get
            Set(ByVal Value As String)
                ' AuthorizedRoles is kept as a single string. This type neither splits nor checks
                ' it, and both bag builders describe it with PropertyRoleSpec.
                If Value <> _AuthorizedRoles Then
                    Dim cancel As Boolean = False
                    Me.PropertyChange(Me, "AuthorizedRoles", Value, _AuthorizedRoles, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _AuthorizedRoles = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

#End Region

#Region " Dataset Functions "
        ''' <summary>
        ''' Builds a fresh schema through CreateDataset, then adds one row from this object's fields
        ''' when no array is passed, or one row per element read through public properties. The
        ''' array is only read and never reassigned. An empty array gives a table with no rows. A
        ''' Nothing element, or a repeated ID under the IDJumpPages primary key, breaks off into the
        ''' Catch block.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objJumpPages() As JumpPages = Nothing) As DataSet

            Try
                Dim objJP As JumpPages
                Dim dsJumpPages As DataSet
                ' If CreateDataset fails, it has already reported the error, so this method skips
                ' straight to the final Return Nothing.
                If _
                    CreateDataset(dsJumpPages) Then
                    If objJumpPages Is _
                        Nothing Then

                        Dim _
                            aRow _
                                As _
                                DataRow = _
                                dsJumpPages.Tables("JumpPages").NewRow

                        ' Private fields are read directly, so values stored without going through
                        ' setters, such as those written by Fill, appear here unchanged.
                        aRow("IDJumpPages") = _IDJumpPages
                        aRow("CreatedByUsersID") = _CreatedByUsersID
                        aRow("CreatedDate") = _
                            _CreatedDate
                        aRow("Title") = _Title
                        aRow("JumpKey") = _JumpKey
                        aRow("JumpPass") = _JumpPass
                        aRow("Description") = _
                            _Description
                        aRow("URL") = _URL
                        aRow("Internal") = _Internal
                        aRow("TabID") = _TabID
                        aRow("ElementsID") = _ElementsID
                        aRow("jPortalID") = _jPortalID
                        aRow("AppendVars") = _AppendVars
                        aRow("jumpType") = _jumpType
                        aRow("jumpItemID") = _jumpItemID
                        aRow("PortalID") = _PortalID
                        aRow("Release") = _Release
                        aRow("LastUpdated") = _LastUpdated
                        aRow("AuthorizedRoles") = _AuthorizedRoles

                        ' Adding the row enforces the primary key; a single row taken from this
                        ' object cannot clash.
                        dsJumpPages.Tables("JumpPages").Rows.Add(aRow)
                    Else

                        ' Each element is read through its public getters, and objJP.ID returns
                        ' the same field as IDJumpPages. Example: elements with IDs 3 and 5 give
                        ' two rows, while IDs 3 and 3 raise a constraint error on the second Add.
                        For Each objJP In objJumpPages
                            Dim _
                                aRow _
                                    As _
                                    DataRow = _
                                    dsJumpPages.Tables("JumpPages").NewRow

                            aRow("IDJumpPages") = objJP.ID
                            aRow("CreatedByUsersID") = objJP.CreatedByUsersID
                            aRow("CreatedDate") = objJP.CreatedDate
                            aRow("Title") = objJP.Title
                            aRow("JumpKey") = objJP.JumpKey
                            aRow("JumpPass") = objJP.JumpPass
                            aRow("Description") = objJP.Description
                            aRow("URL") = objJP.URL
                            aRow("Internal") = objJP.Internal
                            aRow("TabID") = objJP.TabID
                            aRow("ElementsID") = objJP.ElementsID
                            aRow("jPortalID") = objJP.jPortalID
                            aRow("AppendVars") = objJP.AppendVars
                            aRow("jumpType") = objJP.jumpType
                            aRow("jumpItemID") = objJP.jumpItemID
                            aRow("PortalID") = objJP.PortalID
                            aRow("Release") = objJP.Release
                            aRow("LastUpdated") = objJP.LastUpdated
                            aRow("AuthorizedRoles") = objJP.AuthorizedRoles

                            dsJumpPages.Tables("JumpPages").Rows.Add(aRow)
                        Next
                    End If
                    ' The caller receives a new DataSet on every call, so edits made to it do not
                    ' flow back into any object.
                    Return dsJumpPages
                End If
            Catch ex As Exception
                ' When ThrowErrors is set, the exception goes to RaiseError; otherwise it is
                ' published, and control falls through to Return Nothing.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            ' Reached when CreateDataset fails or after a handled exception, so callers must test
            ' for Nothing.
            Return Nothing
        End Function


        ''' <summary>
        ''' Loads from the table at TableIndex. With no array, only the first row in the view is
        ''' copied into this object's fields directly, without PropertyChange or dirty marking. With
        ''' any array argument, even an empty one, the array is replaced by one new object per row.
        ''' Returns False for a Nothing DataSet, a table with no rows, or any exception, such as a
        ''' DBNull that fails its CType.
        ''' </summary>
        Public Function FromDataSet(ByRef dsJumpPages As DataSet, Optional ByRef objJumpPages() As JumpPages = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean

            ' first check to see whether we have real data

            If dsJumpPages Is _
                Nothing Then Return _
                False


            ' Starts True and is cleared only by the empty-table branch or the Catch block.
            Dim _
                bSuccess _
                    As _
                    Boolean = _
                    True

            Try

                ' A TableIndex with no matching table throws here and ends in the Catch block with
                ' False. The DataView shows the table's current rows, so rows marked deleted are
                ' skipped.
                Dim aView As New _
                    DataView(dsJumpPages.Tables(TableIndex))

                ' An empty table returns False just as an error does, so the return value alone
                ' does not tell the two cases apart; only in the empty case is the array argument
                ' set to Nothing.
                If aView.Count > 0 Then


                    ' idx is the next free slot in the output array and advances once per
                    ' enumerated row.
                    Dim idx As Integer = 0

                    Dim aRowView As DataRowView

                    If objJumpPages Is _
                        Nothing Then

                        ' we just want a basic transport string with the data

                        aRowView = aView(0)
                        ' Fields are assigned one at a time, so a cast failure on a later column
                        ' leaves the earlier fields already overwritten with that row's values,
                        ' and the object ends up half loaded.
                        _IDJumpPages = CType(aRowView("IDJumpPages"), _
                            System.Int32)
                        _CreatedByUsersID = CType(aRowView("CreatedByUsersID"), _
                            System.Int32)
                        _CreatedDate = _
                            CType(aRowView("CreatedDate"), System.DateTime)
                        _Title = CType(aRowView("Title"), System.String)
                        _JumpKey = CType(aRowView("JumpKey"), _
                            System.String)
                        _JumpPass = CType(aRowView("JumpPass"), _
                            System.String)
                        _Description = CType(aRowView("Description"), _
                            System.String)
                        _URL = CType(aRowView("URL"), System.String)
                        _Internal = _
                            CType(aRowView("Internal"), System.Boolean)
                        _TabID = CType(aRowView("TabID"), System.Int32)
                        _ElementsID = CType(aRowView("ElementsID"), _
                            System.Int32)
                        _jPortalID = CType(aRowView("jPortalID"), _
                            System.Int32)
                        _AppendVars = CType(aRowView("AppendVars"), _
                            System.String)
                        _jumpType = CType(aRowView("jumpType"), _
                            System.Int32)
                        _jumpItemID = CType(aRowView("jumpItemID"), _
                            System.Int32)
                        _PortalID = CType(aRowView("PortalID"), _
                            System.Int32)
                        _Release = CType(aRowView("Release"), _
                            System.Int32)
                        _LastUpdated = CType(aRowView("LastUpdated"), System.DateTime)
                        _AuthorizedRoles = CType(aRowView("AuthorizedRoles"), System.String)

                    Else

                        ' The ByRef array is resized to exactly the row count, and its previous
                        ' contents are discarded; three rows give indices 0 to 2.
                        ReDim objJumpPages(aView.Count - _
                            1)

                        Dim _
                            anEnum _
                                As _
                                IEnumerator = _
                                    aView.GetEnumerator


                        While anEnum.MoveNext

                            aRowView = _
                                CType(anEnum.Current, DataRowView)
                            ' Each element is a fresh object from the parameterless constructor,
                            ' and Fill then copies the row into it.
                            objJumpPages(idx) = New JumpPages
                            objJumpPages(idx).Fill(CType(aRowView("IDJumpPages"), System.Int32), CType(aRowView("CreatedByUsersID"), System.Int32), CType(aRowView("CreatedDate"), System.DateTime), CType(aRowView("Title"), System.String), CType(aRowView("JumpKey"), System.String), CType(aRowView("JumpPass"), _
                                System.String), CType(aRowView("Description"), System.String), CType(aRowView("URL"), System.String), CType(aRowView("Internal"), System.Boolean), CType(aRowView("TabID"), System.Int32), CType(aRowView("ElementsID"), System.Int32), CType(aRowView("jPortalID"), System.Int32), CType(aRowView("AppendVars"), System.String), CType(aRowView("jumpType"), System.Int32), CType(aRowView("jumpItemID"), System.Int32), CType(aRowView("PortalID"), System.Int32), CType(aRowView("Release"), System.Int32), CType(aRowView("LastUpdated"), System.DateTime), CType(aRowView("AuthorizedRoles"), System.String))
                            ' If a row fails partway, the elements after it stay Nothing while the
                            ' earlier ones remain filled.
                            idx += 1
                        End While
                    End If

                Else
                    ' The parameter is ByRef, so the caller's own array variable is cleared here.
                    objJumpPages = Nothing
                    bSuccess = False
                End If

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' Marks failure after the exception is handled; fields or array elements written
                ' before the failure are not rolled back.
                bSuccess = False
            End Try


            Return bSuccess

        End Function


        ''' <summary>
        ''' Always replaces the caller's DataSet reference with a new one holding a single table,
        ''' JumpPages, whose nineteen columns match in name and type the fields that ToDataSet
        ''' writes and FromDataSet reads. On failure, the caller may be left holding a partly built
        ''' DataSet together with a False result.
        ''' </summary>
        Public Function CreateDataset(ByRef dsJumpPages As DataSet) As Boolean

            Dim bSuccess = True



            Try

                dsJumpPages = New DataSet()
                Dim _
                    aTable _
                        As _
                        DataTable = _
                            dsJumpPages.Tables.Add("JumpPages")

                Dim aCol As DataColumn

                ' The ID column is kept in aCol so that it can become the primary key further
                ' down.
                aCol = aTable.Columns.Add("IDJumpPages", _
                    System.Type.GetType("System.Int32"))

                aTable.Columns.Add("CreatedByUsersID", Type.GetType("System.Int32"))
                aTable.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
                aTable.Columns.Add("Title", Type.GetType("System.String"))
                aTable.Columns.Add("JumpKey", Type.GetType("System.String"))
                aTable.Columns.Add("JumpPass", Type.GetType("System.String"))
                aTable.Columns.Add("Description", _
                    System.Type.GetType("System.String"))

                aTable.Columns.Add("URL", Type.GetType("System.String"))
                aTable.Columns.Add("Internal", Type.GetType("System.Boolean"))
                aTable.Columns.Add("TabID", Type.GetType("System.Int32"))
                aTable.Columns.Add("ElementsID", _
                    System.Type.GetType("System.Int32"))

                aTable.Columns.Add("jPortalID", Type.GetType("System.Int32"))
                aTable.Columns.Add("AppendVars", Type.GetType("System.String"))
                aTable.Columns.Add("jumpType", _
                    System.Type.GetType("System.Int32"))

                aTable.Columns.Add("jumpItemID", Type.GetType("System.Int32"))
                aTable.Columns.Add("PortalID", Type.GetType("System.Int32"))
                aTable.Columns.Add("Release", _
                    System.Type.GetType("System.Int32"))

                aTable.Columns.Add("LastUpdated", _
                    System.Type.GetType("System.DateTime"))
                aTable.Columns.Add("AuthorizedRoles", System.Type.GetType("System.String"))

                ' New DataColumn(0) {} is a one-element array, because the number is the upper
                ' bound. The primary key is therefore IDJumpPages alone, so duplicate IDs in one
                ' table are rejected on Rows.Add.
                With aTable
                    Dim _
                        PrimaryKeyColumns _
                            As _
                            DataColumn() _
                            = _
                                New _
                                    DataColumn( _
                                        0) {}
                    PrimaryKeyColumns(0) = _
                        aCol
                    .PrimaryKey = _
                        PrimaryKeyColumns
                End With



            Catch ex As Exception
                ' Errors follow the same ThrowErrors rule as the other methods, after which the
                ' result is set to False.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' The ByRef DataSet already points at the new, possibly incomplete, instance, so
                ' callers should check the return value before using it.
                bSuccess = False
            End Try

            Return bSuccess
        End Function

#End Region

#Region " PropertyBag Functions "
        ''' <summary>
        ''' Builds an editable bag through CreatePropertyBag, which assigns the function's own
        ''' return variable through ByRef, so reaching End Function returns that bag. Values come
        ''' from this object's fields when no object is passed, and from the given object's getters
        ''' otherwise. A failed schema build returns Nothing.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objJumpPages As JumpPages = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try

                ' CreatePropertyBag returns the same bag it stores, so Nothing here means the
                ' schema build failed and has already been reported.
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                If objJumpPages Is _
                    Nothing Then

                    ' we just want a basic transport string with the data

                    ToPropertyBag.Properties("IDJumpPages").InitializeValues(_IDJumpPages)

                    ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)

                    ToPropertyBag.Properties("CreatedDate").InitializeValues(_CreatedDate)

                    ToPropertyBag.Properties("Title").InitializeValues(_Title)

                    ToPropertyBag.Properties("JumpKey").InitializeValues(_JumpKey)

                    ToPropertyBag.Properties("JumpPass").InitializeValues(_JumpPass)

                    ToPropertyBag.Properties("Description").InitializeValues(_Description)

                    ToPropertyBag.Properties("URL").InitializeValues(_URL)

                    ToPropertyBag.Properties("Internal").InitializeValues(_Internal)

                    ToPropertyBag.Properties("TabID").InitializeValues(_TabID)

                    ToPropertyBag.Properties("ElementsID").InitializeValues(_ElementsID)

                    ToPropertyBag.Properties("jPortalID").InitializeValues(_jPortalID)

                    ToPropertyBag.Properties("AppendVars").InitializeValues(_AppendVars)

                    ToPropertyBag.Properties("jumpType").InitializeValues(_jumpType)

                    ToPropertyBag.Properties("jumpItemID").InitializeValues(_jumpItemID)

                    ToPropertyBag.Properties("PortalID").InitializeValues(_PortalID)

                    ToPropertyBag.Properties("Release").InitializeValues(_Release)

                    ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)

                    ToPropertyBag.Properties("AuthorizedRoles").InitializeValues(_AuthorizedRoles)

                Else

                    ' Values come from the other object's public getters; this object supplies
                    ' only the Properties definitions for the schema and the error handling.
                    ToPropertyBag.Properties("IDJumpPages").InitializeValues(objJumpPages.IDJumpPages)

                    ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(objJumpPages.CreatedByUsersID)

                    ToPropertyBag.Properties("CreatedDate").InitializeValues(objJumpPages.CreatedDate)

                    ToPropertyBag.Properties("Title").InitializeValues(objJumpPages.Title)

                    ToPropertyBag.Properties("JumpKey").InitializeValues(objJumpPages.JumpKey)

                    ToPropertyBag.Properties("JumpPass").InitializeValues(objJumpPages.JumpPass)

                    ToPropertyBag.Properties("Description").InitializeValues(objJumpPages.Description)

                    ToPropertyBag.Properties("URL").InitializeValues(objJumpPages.URL)

                    ToPropertyBag.Properties("Internal").InitializeValues(objJumpPages.Internal)

                    ToPropertyBag.Properties("TabID").InitializeValues(objJumpPages.TabID)

                    ToPropertyBag.Properties("ElementsID").InitializeValues(objJumpPages.ElementsID)

                    ToPropertyBag.Properties("jPortalID").InitializeValues(objJumpPages.jPortalID)

                    ToPropertyBag.Properties("AppendVars").InitializeValues(objJumpPages.AppendVars)

                    ToPropertyBag.Properties("jumpType").InitializeValues(objJumpPages.jumpType)

                    ToPropertyBag.Properties("jumpItemID").InitializeValues(objJumpPages.jumpItemID)

                    ToPropertyBag.Properties("PortalID").InitializeValues(objJumpPages.PortalID)

                    ToPropertyBag.Properties("Release").InitializeValues(objJumpPages.Release)

                    ToPropertyBag.Properties("LastUpdated").InitializeValues(objJumpPages.LastUpdated)

                    ToPropertyBag.Properties("AuthorizedRoles").InitializeValues(objJumpPages.AuthorizedRoles)

                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' An exception while filling returns Nothing rather than the half-filled bag.
                Return Nothing
            End Try
        End Function


        ''' <summary>
        ''' Fills a bag from one DataSet row, passing each column value exactly as stored with no
        ''' cast, so a DBNull reaches InitializeValues unchanged. A Nothing DataSet returns an empty
        ''' schema bag that ignores the given DefaultProperty and DisplayProperty. A RowIndex at or
        ''' past the row count returns the schema bag with no values set.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsJumpPages As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            ' first check to see whether we have real data

            If dsJumpPages Is _
                Nothing Then Return _
                CreatePropertyBag(ToPropertyBag)


            Dim bSuccess = True

            Try
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                Dim aView As New _
                    DataView(dsJumpPages.Tables(TableIndex))

                ' Example: with two rows, RowIndex 1 fills from the second row and RowIndex 2
                ' leaves the bag unfilled. A negative RowIndex passes this test and then fails on
                ' the indexer, ending in the Catch block.
                If aView.Count > RowIndex Then

                    Dim aRowView As DataRowView = aView(RowIndex)

                    ToPropertyBag.Properties("IDJumpPages").InitializeValues(aRowView("IDJumpPages"))

                    ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(aRowView("CreatedByUsersID"))

                    ToPropertyBag.Properties("CreatedDate").InitializeValues(aRowView("CreatedDate"))

                    ToPropertyBag.Properties("Title").InitializeValues(aRowView("Title"))

                    ToPropertyBag.Properties("JumpKey").InitializeValues(aRowView("JumpKey"))

                    ToPropertyBag.Properties("JumpPass").InitializeValues(aRowView("JumpPass"))

                    ToPropertyBag.Properties("Description").InitializeValues(aRowView("Description"))

                    ToPropertyBag.Properties("URL").InitializeValues(aRowView("URL"))

                    ToPropertyBag.Properties("Internal").InitializeValues(aRowView("Internal"))

                    ToPropertyBag.Properties("TabID").InitializeValues(aRowView("TabID"))

                    ToPropertyBag.Properties("ElementsID").InitializeValues(aRowView("ElementsID"))

                    ToPropertyBag.Properties("jPortalID").InitializeValues(aRowView("jPortalID"))

                    ToPropertyBag.Properties("AppendVars").InitializeValues(aRowView("AppendVars"))

                    ToPropertyBag.Properties("jumpType").InitializeValues(aRowView("jumpType"))

                    ToPropertyBag.Properties("jumpItemID").InitializeValues(aRowView("jumpItemID"))

                    ToPropertyBag.Properties("PortalID").InitializeValues(aRowView("PortalID"))

                    ToPropertyBag.Properties("Release").InitializeValues(aRowView("Release"))

                    ToPropertyBag.Properties("LastUpdated").InitializeValues(aRowView("LastUpdated"))

                    ToPropertyBag.Properties("AuthorizedRoles").InitializeValues(aRowView("AuthorizedRoles"))

                End If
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
        ''' Copies one row into a bag in the same way as the DataSet overload of ToPropertyBag, but
        ''' the schema comes from CreatePreviewBag, so the bag is marked read-only. A Nothing
        ''' DataSet returns an empty preview schema with the default property settings.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsJumpPages As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            ' first check to see whether we have real data

            If dsJumpPages Is _
                Nothing Then Return _
                CreatePreviewBag(ToPreviewBag)


            Dim bSuccess = True

            Try
                ' The True argument fixes the bag as read-only, so callers of this method cannot
                ' ask for an editable preview.
                If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                Dim aView As New _
                    DataView(dsJumpPages.Tables(TableIndex))

                If aView.Count > RowIndex Then

                    Dim aRowView As DataRowView = aView(RowIndex)

                    ToPreviewBag.Properties("IDJumpPages").InitializeValues(aRowView("IDJumpPages"))

                    ToPreviewBag.Properties("CreatedByUsersID").InitializeValues(aRowView("CreatedByUsersID"))

                    ToPreviewBag.Properties("CreatedDate").InitializeValues(aRowView("CreatedDate"))

                    ToPreviewBag.Properties("Title").InitializeValues(aRowView("Title"))

                    ToPreviewBag.Properties("JumpKey").InitializeValues(aRowView("JumpKey"))

                    ToPreviewBag.Properties("JumpPass").InitializeValues(aRowView("JumpPass"))

                    ToPreviewBag.Properties("Description").InitializeValues(aRowView("Description"))

                    ToPreviewBag.Properties("URL").InitializeValues(aRowView("URL"))

                    ToPreviewBag.Properties("Internal").InitializeValues(aRowView("Internal"))

                    ToPreviewBag.Properties("TabID").InitializeValues(aRowView("TabID"))

                    ToPreviewBag.Properties("ElementsID").InitializeValues(aRowView("ElementsID"))

                    ToPreviewBag.Properties("jPortalID").InitializeValues(aRowView("jPortalID"))

                    ToPreviewBag.Properties("AppendVars").InitializeValues(aRowView("AppendVars"))

                    ToPreviewBag.Properties("jumpType").InitializeValues(aRowView("jumpType"))

                    ToPreviewBag.Properties("jumpItemID").InitializeValues(aRowView("jumpItemID"))

                    ToPreviewBag.Properties("PortalID").InitializeValues(aRowView("PortalID"))

                    ToPreviewBag.Properties("Release").InitializeValues(aRowView("Release"))

                    ToPreviewBag.Properties("LastUpdated").InitializeValues(aRowView("LastUpdated"))

                    ToPreviewBag.Properties("AuthorizedRoles").InitializeValues(aRowView("AuthorizedRoles"))

                End If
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
        ''' Turns each row of the chosen table into its own read-only preview bag and returns a
        ''' Hashtable that maps each bag to a label. The label is the aHash entry whose key is the
        ''' row's ID as text, when there is one, and the row's Title otherwise. A Nothing DataSet or
        ''' an empty table gives an empty Hashtable, and an exception gives a new empty one.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsJumpPages As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable

            Dim ht As New Hashtable
            ' first check to see whether we have real data

            If dsJumpPages Is _
                Nothing Then Return _
                        ht

            Try

                Dim aView As New _
                    DataView(dsJumpPages.Tables(TableIndex))
                Dim aRowView As DataRowView
                Dim aBag As PropertyBag

                ' One bag is built per row, so the schema specs are created again for every row.
                For Each aRowView In aView
                    ' A failed preview schema build returns Nothing rather than an empty
                    ' Hashtable, unlike the Catch block, and it discards the bags already built
                    ' for earlier rows.
                    If CreatePreviewBag(aBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                    aBag.Properties("IDJumpPages").InitializeValues( _
                              aRowView("IDJumpPages"))


                    aBag.Properties("CreatedByUsersID").InitializeValues( _
                                     aRowView("CreatedByUsersID"))


                    aBag.Properties("CreatedDate").InitializeValues( _
                                     aRowView("CreatedDate"))


                    aBag.Properties("Title").InitializeValues( _
                                     aRowView("Title"))


                    aBag.Properties("JumpKey").InitializeValues( _
                                     aRowView("JumpKey"))


                    aBag.Properties("JumpPass").InitializeValues( _
                                     aRowView("JumpPass"))


                    aBag.Properties("Description").InitializeValues( _
                                     aRowView("Description"))


                    aBag.Properties("URL").InitializeValues( _
                                     aRowView("URL"))


                    aBag.Properties("Internal").InitializeValues( _
                                     aRowView("Internal"))


                    aBag.Properties("TabID").InitializeValues( _
                                     aRowView("TabID"))


                    aBag.Properties("ElementsID").InitializeValues( _
                                     aRowView("ElementsID"))


                    aBag.Properties("jPortalID").InitializeValues( _
                                     aRowView("jPortalID"))


                    aBag.Properties("AppendVars").InitializeValues( _
                                     aRowView("AppendVars"))


                    aBag.Properties("jumpType").InitializeValues( _
                                     aRowView("jumpType"))


                    aBag.Properties("jumpItemID").InitializeValues( _
                                     aRowView("jumpItemID"))


                    aBag.Properties("PortalID").InitializeValues( _
                                     aRowView("PortalID"))


                    aBag.Properties("Release").InitializeValues( _
                                     aRowView("Release"))


                    aBag.Properties("LastUpdated").InitializeValues( _
                                     aRowView("LastUpdated"))
                    aBag.Properties("AuthorizedRoles").InitializeValues( _
                                     aRowView("AuthorizedRoles"))
                    If Not aHash Is Nothing Then
                        ' The ID is turned into a string key, so aHash must be keyed by the ID's
                        ' text: the ID 42 looks up "42".
                        If aHash.ContainsKey(CType(aRowView("IDJumpPages"), String)) Then
                            ht.Add(aBag, aHash.Items(CType(aRowView("IDJumpPages"), String)).value)
                        Else
                            ' Without a matching entry, the row's Title becomes the label, so
                            ' every row still gets one.
                            ht.Add(aBag, aRowView("Title"))
                        End If
                    Else
                        ht.Add(aBag, aRowView("Title"))
                    End If

                Next


            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return New Hashtable
            End Try
            Return ht
        End Function

        ''' <summary>
        ''' Copies bag values into this object's fields when no target is given, or through a target
        ''' object's setters when one is. With CreateIfNothing and no target, a new object is
        ''' created and returned through the ByRef parameter, so the setter path runs. That path
        ''' raises PropertyChange, can be vetoed and marks the target dirty; the field path does
        ''' none of these. Returns False for a Nothing bag or any exception.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbJumpPages As PropertyBag, Optional ByRef objJumpPages As JumpPages = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            If pbJumpPages Is Nothing Then Return False

            Dim bSuccess As Boolean = True

            Try

                ' After this line, a non-Nothing target means the setter branch below runs and
                ' each field line that follows is skipped.
                If CreateIfNothing And objJumpPages Is Nothing Then objJumpPages = New JumpPages

                ' Each field line repeats the Nothing test, so with no target all nineteen fields
                ' of this object are written. CType of a Nothing value gives 0 for Int32, False
                ' for Boolean and Nothing for String.
                If objJumpPages Is Nothing Then _IDJumpPages = _
                    CType(pbJumpPages.Properties("IDJumpPages").Value, _
                        Int32)


                ' Some integers are read through RawValue.ToInt32 and others through Value. The
                ' setter branch below uses the same accessor for each field, so a change to one
                ' branch should be mirrored in the other.
                If objJumpPages Is Nothing Then _CreatedByUsersID = _
                    CType( _
                        pbJumpPages.Properties( _
                            "CreatedByUsersID").RawValue.ToInt32, Int32)


                ' A Nothing value casts to Date's own default, not to the #1/1/1970# value the
                ' constructors use.
                If objJumpPages Is Nothing Then _CreatedDate = _
                    CType(pbJumpPages.Properties("CreatedDate").Value, _
                        Date)


                If objJumpPages Is Nothing Then _Title = _
                    CType( _
                        pbJumpPages.Properties( _
                            "Title").Value, String)


                If objJumpPages Is Nothing Then _JumpKey = _
                    CType( _
                        pbJumpPages.Properties( _
                            "JumpKey").Value, String)


                If objJumpPages Is Nothing Then _JumpPass = _
                    CType( _
                        pbJumpPages.Properties( _
                            "JumpPass").Value, String)


                If objJumpPages Is Nothing Then _Description = _
                    CType( _
                        pbJumpPages.Properties( _
                            "Description").Value, String)


                If objJumpPages Is Nothing Then _URL = _
                    CType(pbJumpPages.Properties("URL").Value, _
                        String)


                If objJumpPages Is Nothing Then _Internal = _
                    CType( _
                        pbJumpPages.Properties( _
                            "Internal").Value, Boolean)


                If objJumpPages Is Nothing Then _TabID = _
                    CType( _
                        pbJumpPages.Properties( _
                            "TabID").RawValue.ToInt32, Int32)


                If objJumpPages Is Nothing Then _ElementsID = _
                    CType( _
                        pbJumpPages.Properties( _
                            "ElementsID").RawValue.ToInt32, Int32)


                If objJumpPages Is Nothing Then _jPortalID = _
                    CType( _
                        pbJumpPages.Properties( _
                            "jPortalID").RawValue.ToInt32, Int32)


                If objJumpPages Is Nothing Then _AppendVars = _
                    CType( _
                        pbJumpPages.Properties( _
                            "AppendVars").Value, String)


                If objJumpPages Is Nothing Then _jumpType = _
                    CType( _
                        pbJumpPages.Properties( _
                            "jumpType").Value, Int32)


                If objJumpPages Is Nothing Then _jumpItemID = _
                    CType( _
                        pbJumpPages.Properties( _
                            "jumpItemID").RawValue.ToInt32, Int32)


                If objJumpPages Is Nothing Then _PortalID = _
                    CType( _
                        pbJumpPages.Properties( _
                            "PortalID").RawValue.ToInt32, Int32)


                If objJumpPages Is Nothing Then _Release = _
                    CType( _
                        pbJumpPages.Properties( _
                            "Release").Value, Int32)


                If objJumpPages Is Nothing Then _LastUpdated = _
                    CType( _
                        pbJumpPages.Properties( _
                            "LastUpdated").Value, DateTime)

                If objJumpPages Is Nothing Then _AuthorizedRoles = _
                    CType( _
                        pbJumpPages.Properties( _
                            "AuthorizedRoles").Value, String)


                ' Properties are set key first. Each one raises its own PropertyChange, so a
                ' listener that vetoes one field leaves the others applied.
                If Not objJumpPages Is _
                    Nothing Then

                    ' Setting IDJumpPages goes through ID, so a veto there keeps the old key while
                    ' the later fields still change.
                    objJumpPages.IDJumpPages = _
                        CType(pbJumpPages.Properties("IDJumpPages").Value, _
                            Int32)
                    objJumpPages.CreatedByUsersID = _
                        CType( _
                            pbJumpPages.Properties( _
                                "CreatedByUsersID").RawValue.ToInt32, _
                            Int32)
                    objJumpPages.CreatedDate = _
                        CType(pbJumpPages.Properties("CreatedDate").Value, _
                            Date)
                    objJumpPages.Title = _
                        CType( _
                            pbJumpPages.Properties( _
                                "Title").Value, _
                            String)
                    objJumpPages.JumpKey = _
                        CType( _
                            pbJumpPages.Properties( _
                                "JumpKey").Value, _
                            String)
                    objJumpPages.JumpPass = _
                        CType( _
                            pbJumpPages.Properties( _
                                "JumpPass").Value, _
                            String)
                    objJumpPages.Description = _
                        CType( _
                            pbJumpPages.Properties( _
                                "Description").Value, _
                            String)
                    objJumpPages.URL = _
                        CType( _
                            pbJumpPages.Properties( _
                                "URL").Value, String)
                    objJumpPages.Internal = _
                        CType( _
                            pbJumpPages.Properties( _
                                "Internal").Value, _
                            Boolean)
                    objJumpPages.TabID = _
                        CType( _
                            pbJumpPages.Properties( _
                                "TabID").RawValue.ToInt32, _
                            Int32)
                    objJumpPages.ElementsID = _
                        CType( _
                            pbJumpPages.Properties( _
                                "ElementsID").RawValue.ToInt32, _
                            Int32)
                    objJumpPages.jPortalID = _
                        CType( _
                            pbJumpPages.Properties( _
                                "jPortalID").RawValue.ToInt32, _
                            Int32)
                    objJumpPages.AppendVars = _
                        CType( _
                            pbJumpPages.Properties( _
                                "AppendVars").Value, _
                            String)
                    objJumpPages.jumpType = _
                        CType( _
                            pbJumpPages.Properties( _
                                "jumpType").Value, _
                            Int32)
                    objJumpPages.jumpItemID = _
                        CType( _
                            pbJumpPages.Properties( _
                                "jumpItemID").RawValue.ToInt32, _
                            Int32)
                    objJumpPages.PortalID = _
                        CType( _
                            pbJumpPages.Properties( _
                                "PortalID").RawValue.ToInt32, _
                            Int32)
                    objJumpPages.Release = _
                        CType( _
                            pbJumpPages.Properties( _
                                "Release").Value, _
                            Int32)
                    objJumpPages.LastUpdated = _
                        CType( _
                            pbJumpPages.Properties( _
                                "LastUpdated").Value, _
                            DateTime)
                    objJumpPages.AuthorizedRoles = _
                        CType( _
                            pbJumpPages.Properties( _
                                "AuthorizedRoles").Value, _
                            String)
                End If

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' Fields or properties written before the exception stay written; there is no
                ' rollback.
                bSuccess = False
            End Try

            Return bSuccess
        End Function
        ''' <summary>
        ''' Builds an editable bag with nineteen specs named like the fields. Each spec takes its
        ''' title, category and description from the Properties definitions that LoadProperties
        ''' registers under the same keys. The ID spec is read-only, CreatedByUsersID uses
        ''' PropertyUserSpec, most strings use PropertyTextSpec and AuthorizedRoles uses
        ''' PropertyRoleSpec. On failure, both the ByRef bag and the result are Nothing.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Try
                pbBag = New PropertyBag

                Dim aProp As PropertySpec

                aProp = New PropertySpec( _
                    "IDJumpPages", _
                    Properties("IDJumpPages").Title, _
                    GetType(Int32), _
                    Properties("IDJumpPages").Category, _
                    Properties("IDJumpPages").Description)
                ' Only the ID spec is made read-only in this bag; every other spec keeps its
                ' default setting.
                aProp.IsReadOnly = True
                ' DisplayProperty is copied as given, even when it is Nothing, while
                ' DefaultProperty falls back to IDJumpPages when it is Nothing.
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDJumpPages"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                ' Specs are added in the same order as the DataSet columns in CreateDataset.
                pbBag.Properties.Add(aProp)

                aProp = New PropertyUserSpec( _
                    "CreatedByUsersID", _
                    Properties("CreatedByUsersID").Title, _
                    GetType( _
                        Int32), _
                    Properties( _
                        "CreatedByUsersID").Category, _
                    Properties( _
                        "CreatedByUsersID").Description)
                pbBag.Properties.Add(aProp)

                aProp = New PropertySpec( _
                    "CreatedDate", _
                    Properties("CreatedDate").Title, _
                    GetType( _
                        Date), _
                    Properties( _
                        "CreatedDate").Category, _
                    Properties( _
                        "CreatedDate").Description)
                pbBag.Properties.Add(aProp)

                ' Each text spec passes "" and a number that differs by field: 150 for Title and
                ' AppendVars, 50 for JumpKey and JumpPass, 500 for Description and 400 for URL. A
                ' new text field needs both arguments.
                aProp = New PropertyTextSpec( _
                    "Title", _
                    Properties("Title").Title, _
                    GetType( _
                        String), _
                    Properties( _
                        "Title").Category, _
                    Properties( _
                        "Title").Description, "", 150)
                pbBag.Properties.Add(aProp)

                aProp = New PropertyTextSpec( _
                    "JumpKey", _
                    Properties("JumpKey").Title, _
                    GetType( _
                        String), _
                    Properties( _
                        "JumpKey").Category, _
                    Properties( _
                        "JumpKey").Description, "", 50)
                pbBag.Properties.Add(aProp)

                aProp = New PropertyTextSpec( _
                    "JumpPass", _
                    Properties("JumpPass").Title, _
                    GetType( _
                        String), _
                    Properties( _
                        "JumpPass").Category, _
                    Properties( _
                        "JumpPass").Description, "", 50)
                pbBag.Properties.Add(aProp)

                aProp = New PropertyTextSpec( _
                    "Description", _
                    Properties("Description").Title, _
                    GetType( _
                        String), _
                    Properties( _
                        "Description").Category, _
                    Properties( _
                        "Description").Description, "", 500)
                pbBag.Properties.Add(aProp)

                aProp = New PropertyTextSpec( _
                    "URL", _
                    Properties("URL").Title, _
                    GetType( _
                        String), _
                    Properties( _
                        "URL").Category, _
                    Properties( _
                        "URL").Description, "", 400)
                pbBag.Properties.Add(aProp)

                aProp = New PropertySpec( _
                    "Internal", _
                    Properties("Internal").Title, _
                    GetType( _
                        Boolean), _
                    Properties( _
                        "Internal").Category, _
                    Properties( _
                        "Internal").Description)
                pbBag.Properties.Add(aProp)

                aProp = New PropertySpec( _
                    "TabID", _
                    Properties("TabID").Title, _
                    GetType( _
                        Int32), _
                    Properties( _
                        "TabID").Category, _
                    Properties( _
                        "TabID").Description)
                pbBag.Properties.Add(aProp)

                aProp = New PropertySpec( _
                    "ElementsID", _
                    Properties("ElementsID").Title, _
                    GetType( _
                        Int32), _
                    Properties( _
                        "ElementsID").Category, _
                    Properties( _
                        "ElementsID").Description)
                pbBag.Properties.Add(aProp)

                aProp = New PropertySpec( _
                    "jPortalID", _
                    Properties("jPortalID").Title, _
                    GetType( _
                        Int32), _
                    Properties( _
                        "jPortalID").Category, _
                    Properties( _
                        "jPortalID").Description)
                pbBag.Properties.Add(aProp)

                aProp = New PropertyTextSpec( _
                    "AppendVars", _
                    Properties("AppendVars").Title, GetType( _
                        String), _
                    Properties( _
                        "AppendVars").Category, _
                    Properties( _
                        "AppendVars").Description, "", 150)
                pbBag.Properties.Add(aProp)

                aProp = New PropertySpec( _
                    "jumpType", _
                    Properties("jumpType").Title, _
                    GetType( _
                        Int32), _
                    Properties( _
                        "jumpType").Category, _
                    Properties( _
                        "jumpType").Description)
                pbBag.Properties.Add(aProp)

                aProp = New PropertySpec( _
                    "jumpItemID", _
                    Properties("jumpItemID").Title, _
                    GetType( _
                        Int32), _
                    Properties( _
                        "jumpItemID").Category, _
                    Properties( _
                        "jumpItemID").Description)
                pbBag.Properties.Add(aProp)

                aProp = New PropertySpec( _
                    "PortalID", _
                    Properties("PortalID").Title, _
                    GetType( _
                        Int32), Properties( _
                        "PortalID").Category, _
                    Properties( _
                        "PortalID").Description)
                pbBag.Properties.Add(aProp)

                aProp = New PropertySpec( _
                    "Release", _
                    Properties("Release").Title, GetType( _
                        Int32), _
                    Properties("Release").Category, _
                    Properties("Release").Description)
                pbBag.Properties.Add(aProp)

                aProp = New PropertySpec( _
                    "LastUpdated", _
                    Properties("LastUpdated").Title, _
                    GetType( _
                        DateTime), _
                    Properties( _
                        "LastUpdated").Category, _
                    Properties( _
                        "LastUpdated").Description)
                pbBag.Properties.Add(aProp)

                ' AuthorizedRoles gets a PropertyRoleSpec with True in both this bag and the
                ' preview bag.
                aProp = New PropertyRoleSpec( _
                    "AuthorizedRoles", _
                    Properties("AuthorizedRoles").Title, _
                    GetType( _
                        String), _
                    Properties( _
                        "AuthorizedRoles").Category, _
                    Properties( _
                        "AuthorizedRoles").Description, True)
                pbBag.Properties.Add(aProp)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Setting pbBag to Nothing makes both the ByRef argument and the returned value
                ' Nothing, which the ToPropertyBag overloads test for.
                pbBag = Nothing

            End Try

            Return pbBag

        End Function


        ''' <summary>
        ''' Uses the same nineteen names as CreatePropertyBag but swaps the text specs: Title,
        ''' JumpKey, JumpPass, Description, URL and AppendVars use PropertyRoleSpec with True
        ''' instead of PropertyTextSpec. The whole bag is then marked read-only unless IsReadOnly is
        ''' False. The ID spec stays read-only either way.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Try
                pbBag = New PropertyBag

                Dim aProp As PropertySpec

                aProp = New PropertySpec( _
                    "IDJumpPages", _
                    Properties("IDJumpPages").Title, _
                    GetType(Int32), _
                    Properties("IDJumpPages").Category, _
                    Properties("IDJumpPages").Description)
                aProp.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDJumpPages"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(aProp)

                aProp = New PropertyUserSpec( _
                    "CreatedByUsersID", _
                    Properties("CreatedByUsersID").Title, _
                    GetType( _
                    Int32), _
                    Properties( _
                    "CreatedByUsersID").Category, _
                    Properties( _
                        "CreatedByUsersID").Description)
                pbBag.Properties.Add(aProp)

                aProp = New PropertySpec( _
                "CreatedDate", _
                Properties("CreatedDate").Title, _
                GetType( _
                Date), _
                Properties( _
                "CreatedDate").Category, _
                    Properties( _
                        "CreatedDate").Description)
                pbBag.Properties.Add(aProp)

                ' Changing this spec type affects only the preview bags, because CreatePropertyBag
                ' builds its editable Title spec separately.
                aProp = New PropertyRoleSpec( _
                    "Title", _
                    Properties("Title").Title, _
                    GetType( _
                        String), _
                    Properties( _
                        "Title").Category, _
                    Properties( _
                        "Title").Description, True)
                pbBag.Properties.Add(aProp)

                aProp = New PropertyRoleSpec( _
                    "JumpKey", _
                    Properties("JumpKey").Title, _
                    GetType( _
                        String), _
                    Properties( _
                        "JumpKey").Category, _
                    Properties( _
                        "JumpKey").Description, True)
                pbBag.Properties.Add(aProp)

                aProp = New PropertyRoleSpec( _
                    "JumpPass", _
                    Properties("JumpPass").Title, _
                    GetType( _
                        String), _
                    Properties( _
                        "JumpPass").Category, _
                    Properties( _
                        "JumpPass").Description, True)
                pbBag.Properties.Add(aProp)

                aProp = New PropertyRoleSpec( _
                    "Description", _
                    Properties("Description").Title, _
                    GetType( _
                        String), _
                    Properties( _
                        "Description").Category, _
                    Properties( _
                        "Description").Description, True)
                pbBag.Properties.Add(aProp)

                aProp = New PropertyRoleSpec( _
                    "URL", _
                    Properties("URL").Title, _
                    GetType( _
                        String), _
                    Properties( _
                        "URL").Category, _
                    Properties( _
                        "URL").Description, True)
                pbBag.Properties.Add(aProp)

                aProp = New PropertySpec( _
                    "Internal", _
                    Properties("Internal").Title, _
                    GetType( _
                        Boolean), _
                    Properties( _
                        "Internal").Category, _
                    Properties( _
                        "Internal").Description)
                pbBag.Properties.Add(aProp)

                aProp = New PropertySpec( _
                    "TabID", _
                    Properties("TabID").Title, _
                    GetType( _
                        Int32), _
                    Properties( _
                        "TabID").Category, _
                    Properties( _
                        "TabID").Description)
                pbBag.Properties.Add(aProp)

                aProp = New PropertySpec( _
                    "ElementsID", _
                    Properties("ElementsID").Title, _
                    GetType( _
                        Int32), _
                    Properties( _
                        "ElementsID").Category, _
                    Properties( _
                        "ElementsID").Description)
                pbBag.Properties.Add(aProp)

                aProp = New PropertySpec( _
                    "jPortalID", _
                    Properties("jPortalID").Title, _
                    GetType( _
                        Int32), _
                    Properties( _
                        "jPortalID").Category, _
                    Properties( _
                        "jPortalID").Description)
                pbBag.Properties.Add(aProp)

                aProp = New PropertyRoleSpec( _
                    "AppendVars", _
                    Properties("AppendVars").Title, _
                    GetType( _
                        String), _
                    Properties( _
                        "AppendVars").Category, _
                    Properties( _
                        "AppendVars").Description, True)
                pbBag.Properties.Add(aProp)

                aProp = New PropertySpec( _
                    "jumpType", _
                    Properties("jumpType").Title, _
                    GetType( _
                        Int32), _
                    Properties( _
                        "jumpType").Category, _
                    Properties( _
                        "jumpType").Description)
                pbBag.Properties.Add(aProp)

                aProp = New PropertySpec( _
                    "jumpItemID", _
                    Properties("jumpItemID").Title, _
                    GetType( _
                        Int32), _
                    Properties( _
                        "jumpItemID").Category, _
                    Properties( _
                        "jumpItemID").Description)
                pbBag.Properties.Add(aProp)

                aProp = New PropertySpec( _
                    "PortalID", _
                    Properties("PortalID").Title, _
                    GetType( _
                        Int32), Properties( _
                        "PortalID").Category, _
                    Properties( _
                        "PortalID").Description)
                pbBag.Properties.Add(aProp)

                aProp = New PropertySpec( _
                    "Release", _
                    Properties("Release").Title, GetType( _
                        Int32), _
                    Properties("Release").Category, _
                    Properties("Release").Description)
                pbBag.Properties.Add(aProp)

                aProp = New PropertySpec( _
                    "LastUpdated", _
                    Properties("LastUpdated").Title, _
                    GetType( _
                        DateTime), _
                    Properties( _
                        "LastUpdated").Category, _
                    Properties( _
                        "LastUpdated").Description)
                pbBag.Properties.Add(aProp)

                aProp = New PropertyRoleSpec( _
                    "AuthorizedRoles", _
                    Properties("AuthorizedRoles").Title, _
                    GetType( _
                        String), _
                    Properties( _
                        "AuthorizedRoles").Category, _
                    Properties( _
                        "AuthorizedRoles").Description, True)
                pbBag.Properties.Add(aProp)

                ' Set last, after all the specs are added. If adding any spec throws, the bag
                ' becomes Nothing and this line is never reached.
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

#Region " IConvertible Functions "
        ''' <summary>
        ''' The bag builders read Title, Category and Description from these entries using the same
        ''' keys. The names must therefore match exactly, including the lower-case j in jPortalID,
        ''' jumpType and jumpItemID.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Properties.Add("IDJumpPages", New PropertyDefinition("IDJumpPages"))
            Properties.Add("CreatedByUsersID", New PropertyDefinition("CreatedByUsersID"))
            Properties.Add("CreatedDate", New PropertyDefinition("CreatedDate"))
            Properties.Add("Title", New PropertyDefinition("Title"))
            Properties.Add("JumpKey", New PropertyDefinition("JumpKey"))
            Properties.Add("JumpPass", New PropertyDefinition("JumpPass"))
            Properties.Add("Description", New PropertyDefinition("Description"))
            Properties.Add("URL", New PropertyDefinition("URL"))
            Properties.Add("Internal", New PropertyDefinition("Internal"))
            Properties.Add("TabID", New PropertyDefinition("TabID"))
            Properties.Add("ElementsID", New PropertyDefinition("ElementsID"))
            Properties.Add("jPortalID", New PropertyDefinition("jPortalID"))
            Properties.Add("AppendVars", New PropertyDefinition("AppendVars"))
            Properties.Add("jumpType", New PropertyDefinition("jumpType"))
            Properties.Add("jumpItemID", New PropertyDefinition("jumpItemID"))
            Properties.Add("PortalID", New PropertyDefinition("PortalID"))
            Properties.Add("Release", New PropertyDefinition("Release"))
            Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated"))
            Properties.Add("AuthorizedRoles", New PropertyDefinition("AuthorizedRoles"))
        End Sub

        ''' <summary>
        ''' Reports Object rather than a numeric code, even though most of the members below convert
        ''' the ID.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function
        ''' <summary>
        ''' Returns True only for a positive ID; a new record with ID 0, or any negative ID, gives
        ''' False.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements IConvertible.ToBoolean
            If _IDJumpPages > 0 Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Convert.ToByte throws OverflowException outside 0 to 255, so ID 300 fails while ID 200
        ''' returns 200.
        ''' </summary>
        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements IConvertible.ToByte
            Return Convert.ToByte(_IDJumpPages)
        End Function
        ''' <summary>
        ''' Convert.ToChar gives the character with that code, so 65 gives "A"; outside 0 to 65535
        ''' it throws OverflowException.
        ''' </summary>
        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements IConvertible.ToChar
            Return Convert.ToChar(_IDJumpPages)
        End Function
        ''' <summary>
        ''' Returns LastUpdated. Apart from GetTypeCode, this is the only member here that does not
        ''' convert the ID.
        ''' </summary>
        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements IConvertible.ToDateTime
            Return _LastUpdated
        End Function
        ''' <summary>
        ''' Every Int32 fits exactly in a Decimal, so each ID converts without loss.
        ''' </summary>
        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As System.Decimal Implements IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDJumpPages)
        End Function
        ''' <summary>
        ''' Every Int32 fits exactly in a Double, so no rounding occurs here, unlike in ToSingle.
        ''' </summary>
        Public Function ToDouble(ByVal provider As System.IFormatProvider) As System.Double Implements IConvertible.ToDouble
            Return Convert.ToDouble(_IDJumpPages)
        End Function
        ''' <summary>
        ''' Throws OverflowException outside -32768 to 32767, so ID 40000 fails.
        ''' </summary>
        Public Function ToInt16(ByVal provider As System.IFormatProvider) As System.Int16 Implements IConvertible.ToInt16
            Return Convert.ToInt16(_IDJumpPages)
        End Function
        ''' <summary>
        ''' Returns the field as it is, without going through Convert.
        ''' </summary>
        Public Function ToInt32(ByVal provider As System.IFormatProvider) As System.Int32 Implements IConvertible.ToInt32
            Return _IDJumpPages
        End Function
        ''' <summary>
        ''' A widening conversion, so each ID converts exactly.
        ''' </summary>
        Public Function ToInt64(ByVal provider As System.IFormatProvider) As System.Int64 Implements IConvertible.ToInt64
            Return Convert.ToInt64(_IDJumpPages)
        End Function
        ''' <summary>
        ''' Only IDs from -128 to 127 convert; ID 128 throws OverflowException.
        ''' </summary>
        Public Function ToSByte(ByVal provider As System.IFormatProvider) As System.SByte Implements IConvertible.ToSByte
            Return Convert.ToSByte(_IDJumpPages)
        End Function
        ''' <summary>
        ''' Single holds integers exactly only up to 16777216, so ID 16777217 comes back as
        ''' 16777216.
        ''' </summary>
        Public Function ToSingle(ByVal provider As System.IFormatProvider) As System.Single Implements IConvertible.ToSingle
            Return Convert.ToSingle(_IDJumpPages)
        End Function
        ''' <summary>
        ''' The provider is ignored and the result is the ID's digits, so 42 gives "42", the same as
        ''' the parameterless ToString.
        ''' </summary>
        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements IConvertible.ToString
            Return Convert.ToString(_IDJumpPages)
        End Function
        ''' <summary>
        ''' Converts the ID rather than the record, and does not pass the provider on. Asking for
        ''' String gives the ID's text, while asking for DateTime throws InvalidCastException, even
        ''' though ToDateTime above returns LastUpdated.
        ''' </summary>
        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As System.Object Implements IConvertible.ToType
            Return Convert.ChangeType(_IDJumpPages, conversionType)
        End Function
        ''' <summary>
        ''' Negative IDs and IDs above 65535 throw OverflowException.
        ''' </summary>
        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As System.UInt16 Implements IConvertible.ToUInt16
            Return Convert.ToUInt16(_IDJumpPages)
        End Function
        ''' <summary>
        ''' Any negative ID throws OverflowException, and each non-negative ID converts exactly.
        ''' </summary>
        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As System.UInt32 Implements IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDJumpPages)
        End Function
        ''' <summary>
        ''' Follows the same rule as ToUInt32: negative IDs throw, and all others convert exactly.
        ''' </summary>
        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As System.UInt64 Implements IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDJumpPages)
        End Function
#End Region


    End Class
End Namespace
