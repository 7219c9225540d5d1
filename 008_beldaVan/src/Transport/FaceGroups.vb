' Holds one FaceGroups record as an object and converts it to and from DataSets, to and from
' property bags for editing or preview, and to plain numeric values. The private fields below hold
' all of the object's state. The public property setters change those fields through
' PropertyChange, which can veto a change, and they mark the object dirty. The constructors, Fill,
' FromDataSet and FromPropertyBag, when filling the current object, write the fields directly and
' bypass both. CreateDataset fixes the table layout that ToDataSet and FromDataSet rely on, and
' LoadProperties supplies the titles, categories and descriptions that the bag builders copy into
' each spec. Each conversion method catches its own exceptions, passes them to RaiseError or
' publishes them depending on ThrowErrors, and then returns a failure value such as Nothing, False
' or an empty Hashtable.
Imports System.Collections
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Web
Imports System.Xml
Imports System.Xml.Serialization

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports beldaVan.Security
Imports beldaVan.Core
Imports beldaVan.Win.UI
Imports beldaVan.Web
Imports beldaVan.Web.UI
Imports beldaVan.Cache

Namespace Transport
    ''' <summary>
    ''' Represents a single record that maps to FaceGroups
    ''' </summary>
    <Serializable(), XmlRoot("FaceGroups")> _
    Public Class FaceGroups : Inherits Base : Implements IConvertible


#Region "Private variables"
        ''' <summary>
        ''' Record id and primary key of the DataSet table built by CreateDataset. It stays 0 until
        ''' the object is filled, and ToBoolean turns any id of 0 or less into False.
        ''' </summary>
        Private _IDFaceGroups As Integer = 0
        Private _CreatedByUsersID As Integer = 0
        ''' <summary>
        ''' The creation date starts at 1 January 1970 rather than at Date's minimum, so an unfilled
        ''' object still carries a concrete date into DataSet rows and bags.
        ''' </summary>
        Private _CreatedDate As Date = #1/1/1970#
        ''' <summary>
        ''' The text fields start as empty strings, not Nothing, so a DataSet row or bag built from
        ''' an unfilled object carries empty text in these columns.
        ''' </summary>
        Private _iName As String = ""
        Private _Title As String = ""
        Private _Description As String = ""
        Private _PortalID As Integer = 0
        Private _FilePath As String = ""
        Private _Release As Integer = 0
        ''' <summary>
        ''' LastUpdated is stamped with the clock time when the object is constructed. The full
        ''' constructor, Fill, FromDataSet and FromPropertyBag overwrite it, and nothing in this
        ''' class restamps it when another field changes.
        ''' </summary>
        Private _LastUpdated As Date = Now
        Private _imgFile As String = ""
        ''' <summary>
        ''' The GUID is kept as plain text with no format check here; CreatePropertyBag limits it to
        ''' 40 characters in the editing bag.
        ''' </summary>
        Private _fgGUID As String = ""
        Private _SkinsID As Integer = 0
#End Region

#Region "Private methods"

        ''' <summary>
        ''' The only statement sets _Valid to True, so every object counts as valid whatever its
        ''' field values. The setters, the constructors and Fill all call this method after a
        ''' change, so any check added here runs at each of those points.
        ''' </summary>
        Public Overrides Sub Validate()

            ' Ensure the item is in a valid state
            _Valid = True

        End Sub

#End Region

#Region "Public members"

#Region "Constructors"

        ''' <summary>
        ''' The base class receives the record name "FaceGroups", and every field keeps its declared
        ''' default: id 0, the 1970 creation date, empty strings, and the construction time for
        ''' LastUpdated.
        ''' </summary>
        Public Sub New()

            MyBase.New("FaceGroups")

            Validate()

        End Sub

        ''' <summary>
        ''' Works like the default constructor but first attaches the given CacheManager through the
        ''' inherited Cache property. The argument is declared ByRef but is only read.
        ''' </summary>
        Public Sub New(ByRef aCache As CacheManager)

            MyBase.New("FaceGroups")

            Cache = aCache

            Validate()

        End Sub


        ''' <summary>
        ''' Creates a new instance loaded with the required data
        ''' </summary>
        Public Sub New(ByVal IDFaceGroups As Integer, _
                       ByVal CreatedByUsersID As Integer, _
                       ByVal CreatedDate As Date, _
                       ByVal iName As String, _
                       ByVal Title As String, _
                       ByVal Description As String, _
                       ByVal PortalID As Integer, _
                       ByVal FilePath As String, _
                       ByVal Release As Integer, _
                       ByVal LastUpdated As Date, _
                       ByVal imgFile As String, _
                       ByVal fgGUID As String, _
                       ByVal SkinsID As Integer)

            ' Copies each argument straight into its field. No PropertyChange fires and _IsDirty
            ' is not set here, unlike assigning the same values through the public properties.
            MyBase.New("FaceGroups")

            _IDFaceGroups = IDFaceGroups
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _iName = iName
            _Title = Title
            _Description = Description
            _PortalID = PortalID
            _FilePath = FilePath
            _Release = Release
            _LastUpdated = LastUpdated
            _imgFile = imgFile
            _fgGUID = fgGUID
            _SkinsID = SkinsID

            ' Validate runs once, after all thirteen fields are set, so any cross-field rule added
            ' to it sees a complete record.
            Validate()

        End Sub

        ''' <summary>
        ''' Fills the object with values
        ''' </summary>
        Public Sub Fill(ByVal IDFaceGroups As Integer, _
                        ByVal CreatedByUsersID As Integer, _
                        ByVal CreatedDate As Date, _
                        ByVal iName As String, _
                        ByVal Title As String, _
                        ByVal Description As String, _
                        ByVal PortalID As Integer, _
                        ByVal FilePath As String, _
                        ByVal Release As Integer, _
                        ByVal LastUpdated As Date, _
                        ByVal imgFile As String, _
                        ByVal fgGUID As String, _
                        ByVal SkinsID As Integer)


            ' Overwrites all thirteen fields directly, in the same order as the full constructor.
            ' FromDataSet uses it to load each element of an object array. Like the constructor,
            ' it raises no PropertyChange and leaves the dirty flag alone.
            _IDFaceGroups = IDFaceGroups
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _iName = iName
            _Title = Title
            _Description = Description
            _PortalID = PortalID
            _FilePath = FilePath
            _Release = Release
            _LastUpdated = LastUpdated
            _imgFile = imgFile
            _fgGUID = fgGUID
            _SkinsID = SkinsID

            Validate()

        End Sub

#End Region

#Region "Overrides"

        ''' <summary>
        ''' Replaces the default ToString method for the class to provide a more meaningful description
        ''' </summary>
        Public Shadows Function ToString() As String

            ' Returns the id as text, for example "42" for id 42. Because the method is declared
            ' Shadows, it applies to calls made through a FaceGroups reference; calls made through
            ' a Base or Object variable use those types' ToString.
            Return _IDFaceGroups.ToString

        End Function

        ''' <summary>
        ''' Overrides the default Equals method to provide equality when the record id matches
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Check for null values and compare run-time types.
            If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then Return False

            ' The cast cannot fail, because the GetType test above already required the exact same
            ' runtime type; a subclass instance compared with a plain FaceGroups is therefore
            ' unequal. Only the id is compared, so two unsaved objects that both hold id 0 are
            ' equal even when every other field differs.
            Dim p As FaceGroups = CType(obj, FaceGroups)

            ' Return true if the field of the object match:
            Return (p.IDFaceGroups = IDFaceGroups)

        End Function

#End Region

#Region "Properties"

        ''' <summary>
        ''' Base ID property (backs IDFaceGroups)
        ''' </summary>
        <Browsable(False), XmlIgnore()> _
        Public Overrides Property ID() As Integer
            Get
                Return _IDFaceGroups

            End Get
            Set(ByVal Value As Integer)
                ' Every property setter below follows this pattern. An unchanged value is ignored.
                ' Otherwise PropertyChange receives the property name, the new value, the old
                ' value and a cancel flag. The object is marked dirty, the field replaced and
                ' Validate run only when that flag is still False afterwards. Assigning an equal
                ' value therefore never raises PropertyChange and never marks the object dirty.
                If Value <> _IDFaceGroups Then
                    Dim bolCancel As Boolean = False
                    ' The change is reported as IDFaceGroups, not ID, so listeners see the same
                    ' name whichever of the two properties the caller set.
                    PropertyChange(Me, "IDFaceGroups", Value, _IDFaceGroups, bolCancel)
                    If Not bolCancel Then
                        _IsDirty = True
                        _IDFaceGroups = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The unique id assigned to the record
        ''' </summary>
        <XmlAttribute("IDFaceGroups"), Description("The unique id assigned to the record")> _
        Public Property IDFaceGroups() As Integer
            Get
                Return _IDFaceGroups
            End Get
            Set(ByVal Value As Integer)
                ' Routes through ID, so both id properties share a single compare, notify, cancel
                ' and dirty path, and the field is changed in one place only.
                ID = Value
            End Set
        End Property

        ''' <summary>
        ''' Each property below is written as an XML attribute of the FaceGroups root element. ID is
        ''' marked XmlIgnore, so the id is serialized once, as the IDFaceGroups attribute.
        ''' </summary>
        <XmlAttribute("CreatedByUsersID"), Description("")> _
        Public Property CreatedByUsersID() As Integer
            Get
                Return _CreatedByUsersID
            End Get
            Set(ByVal Value As Integer)
                ' The user id is an integer with no range check; CreatePropertyBag and
                ' CreatePreviewBag give it a PropertyUserSpec instead of a plain spec.
                If Value <> _CreatedByUsersID Then
                    Dim bolCancel As Boolean = False
                    PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, bolCancel)
                    If Not bolCancel Then
                        _IsDirty = True
                        _CreatedByUsersID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("CreatedDate"), Description("")> _
        Public Property CreatedDate() As Date
            Get
                Return _CreatedDate
            End Get
            Set(ByVal Value As Date)
                ' Date comparison is by exact tick value, so a new value that differs from the old
                ' one only by milliseconds still counts as a change and marks the object dirty.
                If Value <> _CreatedDate Then
                    Dim bolCancel As Boolean = False
                    PropertyChange(Me, "CreatedDate", Value, _CreatedDate, bolCancel)
                    If Not bolCancel Then
                        _IsDirty = True
                        _CreatedDate = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("iName"), Description("")> _
        Public Property iName() As String
            Get
                Return _iName
            End Get
            Set(ByVal Value As String)
                ' The <> test on strings follows the project's Option Compare setting, so under
                ' Text comparison a change only in letter case is ignored. VB also treats Nothing
                ' and "" as equal here, so assigning Nothing over an empty name raises no change.
                If Value <> _iName Then
                    Dim bolCancel As Boolean = False
                    PropertyChange(Me, "iName", Value, _iName, bolCancel)
                    If Not bolCancel Then
                        _IsDirty = True
                        _iName = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Title"), Description("")> _
        Public Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                ' The title also serves as the fallback display text for each row in ToPreviewBags
                ' when the lookup table has no entry for that id.
                If Value <> _Title Then
                    Dim bolCancel As Boolean = False
                    PropertyChange(Me, "Title", Value, _Title, bolCancel)
                    If Not bolCancel Then
                        _IsDirty = True
                        _Title = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Description"), Description("")> _
        Public Property Description() As String
            Get
                Return _Description
            End Get
            Set(ByVal Value As String)
                ' The description can be long; the editing bag allows it up to 2000 characters,
                ' against 150 for the name and title.
                If Value <> _Description Then
                    Dim bolCancel As Boolean = False
                    PropertyChange(Me, "Description", Value, _Description, bolCancel)
                    If Not bolCancel Then
                        _IsDirty = True
                        _Description = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("PortalID"), Description("")> _
        Public Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)
                ' PortalID is one of the three fields that FromPropertyBag reads through
                ' RawValue.ToInt32 rather than through Value.
                If Value <> _PortalID Then
                    Dim bolCancel As Boolean = False
                    PropertyChange(Me, "PortalID", Value, _PortalID, bolCancel)
                    If Not bolCancel Then
                        _IsDirty = True
                        _PortalID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("FilePath"), Description("")> _
        Public Property FilePath() As String
            Get
                Return _FilePath
            End Get
            Set(ByVal Value As String)
                If Value <> _FilePath Then
                    Dim bolCancel As Boolean = False
                    PropertyChange(Me, "FilePath", Value, _FilePath, bolCancel)
                    If Not bolCancel Then
                        _IsDirty = True
                        _FilePath = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The bag definitions label this integer as Status. Any integer is accepted, because
        ''' Validate sets _Valid to True without looking at the value.
        ''' </summary>
        <XmlAttribute("Release"), Description("")> _
        Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Release Then
                    Dim bolCancel As Boolean = False
                    PropertyChange(Me, "Release", Value, _Release, bolCancel)
                    If Not bolCancel Then
                        _IsDirty = True
                        _Release = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Goes through PropertyChange like any other field. ToDateTime returns this value, which
        ''' makes it the only IConvertible result that does not come from the id.
        ''' </summary>
        <XmlAttribute("LastUpdated"), Description("The last time the record was updated")> _
        Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
                If Value <> _LastUpdated Then
                    Dim bolCancel As Boolean = False
                    PropertyChange(Me, "LastUpdated", Value, _LastUpdated, bolCancel)
                    If Not bolCancel Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("imgFile"), Description("")> _
        Public Property imgFile() As String
            Get
                Return _imgFile
            End Get
            Set(ByVal Value As String)
                ' The image path is plain text; the editing bag limits it to 400 characters, and
                ' the preview bag gives it a PropertyRoleSpec.
                If Value <> _imgFile Then
                    Dim bolCancel As Boolean = False
                    PropertyChange(Me, "imgFile", Value, _imgFile, bolCancel)
                    If Not bolCancel Then
                        _IsDirty = True
                        _imgFile = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("fgGUID"), Description("")> _
        Public Property fgGUID() As String
            Get
                Return _fgGUID
            End Get
            Set(ByVal Value As String)
                If Value <> _fgGUID Then
                    Dim bolCancel As Boolean = False
                    PropertyChange(Me, "fgGUID", Value, _fgGUID, bolCancel)
                    If Not bolCancel Then
                        _IsDirty = True
                        _fgGUID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("SkinsID"), Description("")> _
        Public Property SkinsID() As Integer
            Get
                Return _SkinsID
            End Get
            Set(ByVal Value As Integer)
                ' SkinsID is read back from bags with RawValue.ToInt32, the same way as PortalID
                ' and CreatedByUsersID.
                If Value <> _SkinsID Then
                    Dim bolCancel As Boolean = False
                    PropertyChange(Me, "SkinsID", Value, _SkinsID, bolCancel)
                    If Not bolCancel Then
                        _IsDirty = True
                        _SkinsID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

#End Region

#Region "Dataset methods"

        ''' <summary>
        ''' Returns a dataset containing a single record based off the current objects property values
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objFaceGroups As FaceGroups() = Nothing) As System.Data.DataSet

            ' Builds a new one-table DataSet through CreateDataset. With no array passed, it adds
            ' one row from this object's fields; with an array, it adds one row per element, read
            ' through the public properties. The array is declared ByRef but is never reassigned.
            ' The result is Nothing when CreateDataset fails or when any row step throws.
            Dim drNewRow As DataRow
            Dim dsFaceGroups As System.Data.DataSet

            Try

                ' CreateDataset returns False only after catching its own error. In that case the
                ' DataSet is not used, and the method falls through to Return Nothing.
                If Me.CreateDataset(dsFaceGroups) Then

                    ' An empty array is not Nothing, so it takes the loop branch and yields a
                    ' DataSet whose FaceGroups table has no rows.
                    If objFaceGroups Is Nothing Then

                        ' Add the current members values to the dataset
                        drNewRow = dsFaceGroups.Tables("FaceGroups").NewRow
                        drNewRow("IDFaceGroups") = _IDFaceGroups
                        drNewRow("CreatedByUsersID") = _CreatedByUsersID
                        drNewRow("CreatedDate") = _CreatedDate
                        drNewRow("iName") = _iName
                        drNewRow("Title") = _Title
                        drNewRow("Description") = _Description
                        drNewRow("PortalID") = _PortalID
                        drNewRow("FilePath") = _FilePath
                        drNewRow("Release") = _Release
                        drNewRow("LastUpdated") = _LastUpdated
                        drNewRow("imgFile") = _imgFile
                        drNewRow("fgGUID") = _fgGUID
                        drNewRow("SkinsID") = _SkinsID
                        ' IDFaceGroups is the table's primary key, so adding a row whose id is
                        ' already present throws a ConstraintException. For example, with an array
                        ' of two default objects that both hold id 0, the second Add fails and the
                        ' method reports the error and returns Nothing.
                        dsFaceGroups.Tables("FaceGroups").Rows.Add(drNewRow)

                    Else

                        Dim objcurFaceGroups As FaceGroups

                        ' A Nothing element in the array throws a NullReferenceException at its
                        ' first property read, which the catch below handles like any other
                        ' failure.
                        For Each objcurFaceGroups In objFaceGroups

                            drNewRow = dsFaceGroups.Tables("FaceGroups").NewRow
                            ' Reads ID rather than IDFaceGroups; both getters return the same
                            ' field.
                            drNewRow("IDFaceGroups") = objcurFaceGroups.ID
                            drNewRow("CreatedByUsersID") = objcurFaceGroups.CreatedByUsersID
                            drNewRow("CreatedDate") = objcurFaceGroups.CreatedDate
                            drNewRow("iName") = objcurFaceGroups.iName
                            drNewRow("Title") = objcurFaceGroups.Title
                            drNewRow("Description") = objcurFaceGroups.Description
                            drNewRow("PortalID") = objcurFaceGroups.PortalID
                            drNewRow("FilePath") = objcurFaceGroups.FilePath
                            drNewRow("Release") = objcurFaceGroups.Release
                            drNewRow("LastUpdated") = objcurFaceGroups.LastUpdated
                            drNewRow("imgFile") = objcurFaceGroups.imgFile
                            drNewRow("fgGUID") = objcurFaceGroups.fgGUID
                            drNewRow("SkinsID") = objcurFaceGroups.SkinsID
                            dsFaceGroups.Tables("FaceGroups").Rows.Add(drNewRow)

                        Next

                    End If

                    ' The DataSet is returned only from inside the success branch. Every failure
                    ' path ends at the Return Nothing after the Try block.
                    Return dsFaceGroups

                End If


            Catch ex As Exception

                ' With ThrowErrors set, the exception is handed to RaiseError; otherwise it is
                ' published and swallowed. In both cases control continues to Return Nothing
                ' unless RaiseError itself leaves the method.
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)

            End Try

            Return Nothing

        End Function

        ''' <summary>
        ''' Populates the current object with the property values derived from the dataset
        ''' </summary>
        Public Function FromDataSet(ByRef dsFaceGroups As System.Data.DataSet, _
                                    Optional ByRef objFaceGroups As FaceGroups() = Nothing, _
                                    Optional ByVal TableIndex As Integer = 0) As Boolean

            Dim drvModule As DataRowView
            Dim dvModule As DataView
            Dim intcurIndex As Integer
            ' The flag starts True and is cleared when the table has no rows or a read fails. The
            ' caller gets only this Boolean, not the error.
            Dim bolSuccess As Boolean = True

            ' A Nothing DataSet is rejected before any state changes, leaving this object and the
            ' caller's array untouched.
            If dsFaceGroups Is Nothing Then Return False

            Try

                ' TableIndex selects the table by position, and an index past the last table
                ' throws into the catch below. The DataView's default row-state filter shows
                ' current rows only, so rows marked Deleted are skipped.
                dvModule = New DataView(dsFaceGroups.Tables(TableIndex))
                If dvModule.Count > 0 Then

                    intcurIndex = 0

                    ' Without an array, only the first visible row is read and the rest are
                    ' ignored. With an array, the caller's array is replaced by a new one sized to
                    ' the row count.
                    If objFaceGroups Is Nothing Then

                        ' Fill the current object with the first row
                        drvModule = dvModule(0)
                        ' Fields are assigned directly, so no PropertyChange fires, the dirty flag
                        ' is not set and Validate is not called. A DBNull in any column makes
                        ' CInt, CDate or CStr throw. The fields before that column are then
                        ' already overwritten, and the ones after it keep their old values.
                        _IDFaceGroups = CInt(drvModule("IDFaceGroups"))
                        _CreatedByUsersID = CInt(drvModule("CreatedByUsersID"))
                        _CreatedDate = CDate(drvModule("CreatedDate"))
                        _iName = CStr(drvModule("iName"))
                        _Title = CStr(drvModule("Title"))
                        _Description = CStr(drvModule("Description"))
                        _PortalID = CInt(drvModule("PortalID"))
                        _FilePath = CStr(drvModule("FilePath"))
                        _Release = CInt(drvModule("Release"))
                        _LastUpdated = CDate(drvModule("LastUpdated"))
                        _imgFile = CStr(drvModule("imgFile"))
                        _fgGUID = CStr(drvModule("fgGUID"))
                        _SkinsID = CInt(drvModule("SkinsID"))

                    Else

                        ' Create an array of objects
                        ReDim objFaceGroups(dvModule.Count - 1)
                        ' The ReDim to Count - 1 gives Count slots; for example, 3 rows give
                        ' indexes 0 to 2, and intcurIndex walks them in view order. Each slot
                        ' receives a new default FaceGroups that is then loaded through Fill.
                        For Each drvModule In dvModule
                            objFaceGroups(intcurIndex) = New FaceGroups
                            ' If a conversion throws partway through, the array keeps the objects
                            ' already filled and Nothing in the remaining slots, and the method
                            ' returns False.
                            objFaceGroups(intcurIndex).Fill(CInt(drvModule("IDFaceGroups")), CInt(drvModule("CreatedByUsersID")), CDate(drvModule("CreatedDate")), CStr(drvModule("iName")), CStr(drvModule("Title")), CStr(drvModule("Description")), CInt(drvModule("PortalID")), CStr(drvModule("FilePath")), CInt(drvModule("Release")), CDate(drvModule("LastUpdated")), CStr(drvModule("imgFile")), CStr(drvModule("fgGUID")), CInt(drvModule("SkinsID")))
                            intcurIndex = intcurIndex + 1
                        Next

                    End If

                Else

                    ' No records
                    objFaceGroups = Nothing
                    ' A table with no visible rows also clears the caller's array to Nothing, so
                    ' callers must check the result before indexing the array.
                    bolSuccess = False

                End If

            Catch ex As Exception

                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' A read failure reports the error the same way as the other methods and only
                ' turns the result False. Any partial changes to this object or to the array stay
                ' in place.
                bolSuccess = False

            End Try

            Return bolSuccess

        End Function

        ''' <summary>
        ''' Creates a basic FaceGroups dataset
        ''' </summary>
        Public Function CreateDataset(ByRef dsFaceGroups As System.Data.DataSet) As Boolean

            ' Assigns a new DataSet to the ByRef argument on each call, replacing whatever the
            ' caller passed in. The table is named FaceGroups, and the other methods look it up by
            ' that name or by position 0.
            Dim tblFaceGroups As DataTable
            Dim colPK As DataColumn
            Dim bolSuccess As Boolean = True

            Try

                ' Create the dataset and its properties
                dsFaceGroups = New System.Data.DataSet

                ' Create the table object within the dataset
                tblFaceGroups = dsFaceGroups.Tables.Add("FaceGroups")

                ' Add columns to the table
                colPK = tblFaceGroups.Columns.Add("IDFaceGroups", Type.GetType("System.Int32"))
                ' Column names must match the keys used by ToDataSet, FromDataSet and the bag
                ' methods. The Int32 and DateTime column types make DataRow reject values that
                ' cannot convert to them, which surfaces as an exception in ToDataSet.
                tblFaceGroups.Columns.Add("CreatedByUsersID", Type.GetType("System.Int32"))
                tblFaceGroups.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
                tblFaceGroups.Columns.Add("iName", Type.GetType("System.String"))
                tblFaceGroups.Columns.Add("Title", Type.GetType("System.String"))
                tblFaceGroups.Columns.Add("Description", Type.GetType("System.String"))
                tblFaceGroups.Columns.Add("PortalID", Type.GetType("System.Int32"))
                tblFaceGroups.Columns.Add("FilePath", Type.GetType("System.String"))
                tblFaceGroups.Columns.Add("Release", Type.GetType("System.Int32"))
                tblFaceGroups.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
                tblFaceGroups.Columns.Add("imgFile", Type.GetType("System.String"))
                tblFaceGroups.Columns.Add("fgGUID", Type.GetType("System.String"))
                ' The thirteen columns mirror the thirteen fields one to one, and the order here
                ' matches the order used in every copy loop.
                tblFaceGroups.Columns.Add("SkinsID", Type.GetType("System.Int32"))

                ' Set the primary key column
                tblFaceGroups.PrimaryKey = New DataColumn() {colPK}

            Catch ex As Exception

                ' On failure the argument may already point to a partly built DataSet. The False
                ' result tells ToDataSet not to use it.
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                bolSuccess = False

            End Try

            ' True means the DataSet was built and the IDFaceGroups primary key is set, which is
            ' what enforces unique ids in ToDataSet.
            Return bolSuccess

        End Function

#End Region

#Region "Property Bag methods"

        ''' <summary>
        ''' Creates an editable bag through CreatePropertyBag and seeds each spec with values, taken
        ''' from this object's fields or, when an object is passed, from that object's public
        ''' properties. DefaultProperty and DisplayProperty go straight to the bag. The early
        ''' Nothing test covers a failure in CreatePropertyBag, which stores the same bag in
        ''' pbFaceGroups.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objFaceGroups As FaceGroups = Nothing, _
                                Optional ByVal DefaultProperty As String = Nothing, _
                                Optional ByVal DisplayProperty As String = Nothing) As Support.PropertyBag

            Dim pbFaceGroups As Support.PropertyBag

            Try

                ' Get an empty property bag
                If Me.CreatePropertyBag(pbFaceGroups, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                ' Populate the property bag with the values
                If objFaceGroups Is Nothing Then

                    ' InitializeValues is called by spec name, so each name here must be one that
                    ' CreatePropertyBag added to the bag.
                    pbFaceGroups.Properties("IDFaceGroups").InitializeValues(_IDFaceGroups)
                    pbFaceGroups.Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                    pbFaceGroups.Properties("CreatedDate").InitializeValues(_CreatedDate)
                    pbFaceGroups.Properties("iName").InitializeValues(_iName)
                    pbFaceGroups.Properties("Title").InitializeValues(_Title)
                    pbFaceGroups.Properties("Description").InitializeValues(_Description)
                    pbFaceGroups.Properties("PortalID").InitializeValues(_PortalID)
                    pbFaceGroups.Properties("FilePath").InitializeValues(_FilePath)
                    pbFaceGroups.Properties("Release").InitializeValues(_Release)
                    pbFaceGroups.Properties("LastUpdated").InitializeValues(_LastUpdated)
                    pbFaceGroups.Properties("imgFile").InitializeValues(_imgFile)
                    pbFaceGroups.Properties("fgGUID").InitializeValues(_fgGUID)
                    pbFaceGroups.Properties("SkinsID").InitializeValues(_SkinsID)

                Else

                    ' The passed object is read through its getters and is not modified; the ByRef
                    ' declaration is never used to reassign it.
                    pbFaceGroups.Properties("IDFaceGroups").InitializeValues(objFaceGroups.IDFaceGroups)
                    pbFaceGroups.Properties("CreatedByUsersID").InitializeValues(objFaceGroups.CreatedByUsersID)
                    pbFaceGroups.Properties("CreatedDate").InitializeValues(objFaceGroups.CreatedDate)
                    pbFaceGroups.Properties("iName").InitializeValues(objFaceGroups.iName)
                    pbFaceGroups.Properties("Title").InitializeValues(objFaceGroups.Title)
                    pbFaceGroups.Properties("Description").InitializeValues(objFaceGroups.Description)
                    pbFaceGroups.Properties("PortalID").InitializeValues(objFaceGroups.PortalID)
                    pbFaceGroups.Properties("FilePath").InitializeValues(objFaceGroups.FilePath)
                    pbFaceGroups.Properties("Release").InitializeValues(objFaceGroups.Release)
                    pbFaceGroups.Properties("LastUpdated").InitializeValues(objFaceGroups.LastUpdated)
                    pbFaceGroups.Properties("imgFile").InitializeValues(objFaceGroups.imgFile)
                    pbFaceGroups.Properties("fgGUID").InitializeValues(objFaceGroups.fgGUID)
                    pbFaceGroups.Properties("SkinsID").InitializeValues(objFaceGroups.SkinsID)

                End If

            Catch ex As Exception

                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' A failure while seeding discards the partly filled bag, so the caller gets
                ' Nothing rather than a half-populated one.
                pbFaceGroups = Nothing

            End Try

            Return pbFaceGroups

        End Function

        ''' <summary>
        ''' Builds an editable bag seeded from one row of a DataSet rather than from an object. It
        ''' is the counterpart of FromPropertyBag for data that has not yet been loaded into a
        ''' FaceGroups.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsFaceGroups As System.Data.DataSet, _
                            Optional ByVal RowIndex As Integer = 0, _
                            Optional ByVal TableIndex As Integer = 0, _
                            Optional ByVal DefaultProperty As String = Nothing, _
                            Optional ByVal DisplayProperty As String = Nothing) As Support.PropertyBag

            Dim pbFaceGroups As Support.PropertyBag
            Dim drvModule As DataRowView
            Dim dvModule As DataView
            Dim bolSuccess As Boolean = True

            ' With no DataSet, the result is an empty, unseeded bag with the default
            ' DefaultProperty and DisplayProperty; the ones passed in are not used.
            If dsFaceGroups Is Nothing Then Return Me.CreatePropertyBag(pbFaceGroups)

            Try

                ' Get an empty property bag
                If Me.CreatePropertyBag(pbFaceGroups, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                dvModule = New DataView(dsFaceGroups.Tables(TableIndex))
                ' An out-of-range row leaves the bag unseeded instead of failing. With 3 rows and
                ' RowIndex 3, Count 3 is not greater than 3, so an empty bag comes back. A
                ' negative RowIndex passes this test, then throws on the indexer, and the catch
                ' turns that into Nothing.
                If dvModule.Count > RowIndex Then

                    ' Get the row at the requested index
                    drvModule = dvModule(RowIndex)

                    ' Populate the property bag with the values
                    pbFaceGroups.Properties("IDFaceGroups").InitializeValues(drvModule("IDFaceGroups"))
                    ' The raw column values, DBNull included, are handed to InitializeValues as
                    ' they are, without the CInt, CStr and CDate conversions that FromDataSet
                    ' applies.
                    pbFaceGroups.Properties("CreatedByUsersID").InitializeValues(drvModule("CreatedByUsersID"))
                    pbFaceGroups.Properties("CreatedDate").InitializeValues(drvModule("CreatedDate"))
                    pbFaceGroups.Properties("iName").InitializeValues(drvModule("iName"))
                    pbFaceGroups.Properties("Title").InitializeValues(drvModule("Title"))
                    pbFaceGroups.Properties("Description").InitializeValues(drvModule("Description"))
                    pbFaceGroups.Properties("PortalID").InitializeValues(drvModule("PortalID"))
                    pbFaceGroups.Properties("FilePath").InitializeValues(drvModule("FilePath"))
                    pbFaceGroups.Properties("Release").InitializeValues(drvModule("Release"))
                    pbFaceGroups.Properties("LastUpdated").InitializeValues(drvModule("LastUpdated"))
                    pbFaceGroups.Properties("imgFile").InitializeValues(drvModule("imgFile"))
                    pbFaceGroups.Properties("fgGUID").InitializeValues(drvModule("fgGUID"))
                    pbFaceGroups.Properties("SkinsID").InitializeValues(drvModule("SkinsID"))

                End If

            Catch ex As Exception

                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' As in the object overload, a failure while seeding returns Nothing rather than a
                ' partly filled bag.
                pbFaceGroups = Nothing

            End Try

            Return pbFaceGroups

        End Function

        ''' <summary>
        ''' Uses the same row lookup as the DataSet overload of ToPropertyBag, but the bag comes
        ''' from CreatePreviewBag with read-only set to True, so the seeded values are meant for
        ''' display rather than editing.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsFaceGroups As System.Data.DataSet, _
                            Optional ByVal RowIndex As Integer = 0, _
                            Optional ByVal TableIndex As Integer = 0, _
                            Optional ByVal DefaultProperty As String = Nothing, _
                            Optional ByVal DisplayProperty As String = Nothing) As Support.PropertyBag

            Dim pbFaceGroups As Support.PropertyBag
            Dim drvModule As DataRowView
            Dim dvModule As DataView
            Dim bolSuccess As Boolean = True

            If dsFaceGroups Is Nothing Then Return Me.CreatePropertyBag(pbFaceGroups)

            Try

                ' Get an empty property bag
                If Me.CreatePreviewBag(pbFaceGroups, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                dvModule = New DataView(dsFaceGroups.Tables(TableIndex))
                ' RowIndex is checked the same way as in ToPropertyBag: an index past the end
                ' yields an empty read-only bag, and a negative index ends in Nothing through the
                ' catch.
                If dvModule.Count > RowIndex Then

                    ' Get the row at the requested index
                    drvModule = dvModule(RowIndex)

                    ' Populate the property bag with the values
                    pbFaceGroups.Properties("IDFaceGroups").InitializeValues(drvModule("IDFaceGroups"))
                    ' The column values go in unconverted, so a DBNull reaches the preview spec as
                    ' it is.
                    pbFaceGroups.Properties("CreatedByUsersID").InitializeValues(drvModule("CreatedByUsersID"))
                    pbFaceGroups.Properties("CreatedDate").InitializeValues(drvModule("CreatedDate"))
                    pbFaceGroups.Properties("iName").InitializeValues(drvModule("iName"))
                    pbFaceGroups.Properties("Title").InitializeValues(drvModule("Title"))
                    pbFaceGroups.Properties("Description").InitializeValues(drvModule("Description"))
                    pbFaceGroups.Properties("PortalID").InitializeValues(drvModule("PortalID"))
                    pbFaceGroups.Properties("FilePath").InitializeValues(drvModule("FilePath"))
                    pbFaceGroups.Properties("Release").InitializeValues(drvModule("Release"))
                    pbFaceGroups.Properties("LastUpdated").InitializeValues(drvModule("LastUpdated"))
                    pbFaceGroups.Properties("imgFile").InitializeValues(drvModule("imgFile"))
                    pbFaceGroups.Properties("fgGUID").InitializeValues(drvModule("fgGUID"))
                    pbFaceGroups.Properties("SkinsID").InitializeValues(drvModule("SkinsID"))

                End If

            Catch ex As Exception

                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                pbFaceGroups = Nothing

            End Try

            Return pbFaceGroups

        End Function

        ''' <summary>
        ''' Builds one read-only preview bag per visible row of the chosen table and returns them in
        ''' a Hashtable keyed by the bag itself. Each value is the row's display text: the entry
        ''' from aHash when it holds the row's id as a string key, otherwise the row's Title column.
        ''' A Nothing DataSet gives an empty Hashtable.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsFaceGroups As System.Data.DataSet, _
                                Optional ByVal aHash As Support.SerialHashTable = Nothing, _
                                Optional ByVal TableIndex As Integer = 0, _
                                Optional ByVal DefaultProperty As String = Nothing, _
                                Optional ByVal DisplayProperty As String = Nothing) As Hashtable

            Dim pbFaceGroups As Support.PropertyBag
            Dim drvModule As DataRowView
            Dim dvModule As DataView
            Dim htBags As New Hashtable

            If dsFaceGroups Is Nothing Then Return htBags

            Try

                dvModule = New DataView(dsFaceGroups.Tables(TableIndex))
                ' A new bag is created for each row, so every Hashtable key is a separate object.
                ' If creating a bag fails, the method returns Nothing and drops the bags already
                ' built for earlier rows.
                For Each drvModule In dvModule

                    ' Get an empty property bag
                    If Me.CreatePreviewBag(pbFaceGroups, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                    ' Add the column values to the bag
                    pbFaceGroups.Properties("IDFaceGroups").InitializeValues(drvModule("IDFaceGroups"))
                    pbFaceGroups.Properties("CreatedByUsersID").InitializeValues(drvModule("CreatedByUsersID"))
                    pbFaceGroups.Properties("CreatedDate").InitializeValues(drvModule("CreatedDate"))
                    pbFaceGroups.Properties("iName").InitializeValues(drvModule("iName"))
                    pbFaceGroups.Properties("Title").InitializeValues(drvModule("Title"))
                    pbFaceGroups.Properties("Description").InitializeValues(drvModule("Description"))
                    pbFaceGroups.Properties("PortalID").InitializeValues(drvModule("PortalID"))
                    pbFaceGroups.Properties("FilePath").InitializeValues(drvModule("FilePath"))
                    pbFaceGroups.Properties("Release").InitializeValues(drvModule("Release"))
                    pbFaceGroups.Properties("LastUpdated").InitializeValues(drvModule("LastUpdated"))
                    pbFaceGroups.Properties("imgFile").InitializeValues(drvModule("imgFile"))
                    pbFaceGroups.Properties("fgGUID").InitializeValues(drvModule("fgGUID"))
                    pbFaceGroups.Properties("SkinsID").InitializeValues(drvModule("SkinsID"))

                    ' Perform any post processing
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drvModule("IDFaceGroups"))) Then
                        ' The id is converted with CStr for the lookup, so id 7 is looked up under
                        ' the key "7". The Value of the entry found there becomes the display text
                        ' stored against the bag.
                        htBags.Add(pbFaceGroups, aHash(CStr(drvModule("IDFaceGroups"))).Value)
                    Else
                        ' The fallback display text is the raw Title column, which may be DBNull
                        ' when the column is null in that row.
                        htBags.Add(pbFaceGroups, drvModule("Title"))
                    End If

                Next

            Catch ex As Exception

                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' Any error after the loop starts returns a new empty Hashtable, not Nothing.
                ' Nothing comes back only when a bag could not be created.
                htBags = New Hashtable

            End Try

            Return htBags

        End Function

        ''' <summary>
        ''' Copies bag values back into this object's fields or into the passed object. With
        ''' CreateIfNothing set and no object passed, a new FaceGroups is created, filled and handed
        ''' back through the ByRef argument, and this object is left untouched.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbFaceGroups As Support.PropertyBag, _
                                        Optional ByRef objFaceGroups As FaceGroups = Nothing, _
                                        Optional ByVal CreateIfNothing As Boolean = False) As Boolean

            Dim bolSuccess As Boolean = True

            ' A Nothing bag is rejected before anything is created or changed.
            If pbFaceGroups Is Nothing Then Return False

            Try

                ' Check if we need to create the object
                If CreateIfNothing And objFaceGroups Is Nothing Then objFaceGroups = New FaceGroups

                ' The bag overwrites this object's own fields only when no target object was
                ' passed and none was created.
                If objFaceGroups Is Nothing Then

                    ' Fill the current object with the property values
                    _IDFaceGroups = pbFaceGroups.Properties("IDFaceGroups").Value
                    ' CreatedByUsersID, PortalID and SkinsID are read through RawValue.ToInt32;
                    ' the other fields go through Value with implicit conversion to the field
                    ' type. A value that cannot convert, such as an empty string for a Date,
                    ' throws, and the method returns False with the earlier fields already
                    ' replaced.
                    _CreatedByUsersID = pbFaceGroups.Properties("CreatedByUsersID").RawValue.ToInt32
                    _CreatedDate = pbFaceGroups.Properties("CreatedDate").Value
                    _iName = pbFaceGroups.Properties("iName").Value
                    _Title = pbFaceGroups.Properties("Title").Value
                    _Description = pbFaceGroups.Properties("Description").Value
                    _PortalID = pbFaceGroups.Properties("PortalID").RawValue.ToInt32
                    _FilePath = pbFaceGroups.Properties("FilePath").Value
                    _Release = pbFaceGroups.Properties("Release").Value
                    _LastUpdated = pbFaceGroups.Properties("LastUpdated").Value
                    _imgFile = pbFaceGroups.Properties("imgFile").Value
                    _fgGUID = pbFaceGroups.Properties("fgGUID").Value
                    _SkinsID = pbFaceGroups.Properties("SkinsID").RawValue.ToInt32
                Else

                    ' Fill the object passed by ref
                    objFaceGroups.IDFaceGroups = pbFaceGroups.Properties("IDFaceGroups").Value
                    ' This branch uses the public setters, so each changed value raises
                    ' PropertyChange, can be vetoed, marks the target dirty and reruns Validate. A
                    ' vetoed field keeps its old value without failing the method. The id goes
                    ' through IDFaceGroups and so through ID.
                    objFaceGroups.CreatedByUsersID = pbFaceGroups.Properties("CreatedByUsersID").RawValue.ToInt32
                    objFaceGroups.CreatedDate = pbFaceGroups.Properties("CreatedDate").Value
                    objFaceGroups.iName = pbFaceGroups.Properties("iName").Value
                    objFaceGroups.Title = pbFaceGroups.Properties("Title").Value
                    objFaceGroups.Description = pbFaceGroups.Properties("Description").Value
                    objFaceGroups.PortalID = pbFaceGroups.Properties("PortalID").RawValue.ToInt32
                    objFaceGroups.FilePath = pbFaceGroups.Properties("FilePath").Value
                    objFaceGroups.Release = pbFaceGroups.Properties("Release").Value
                    objFaceGroups.LastUpdated = pbFaceGroups.Properties("LastUpdated").Value
                    objFaceGroups.imgFile = pbFaceGroups.Properties("imgFile").Value
                    objFaceGroups.fgGUID = pbFaceGroups.Properties("fgGUID").Value
                    objFaceGroups.SkinsID = pbFaceGroups.Properties("SkinsID").RawValue.ToInt32
                End If

            Catch ex As Exception

                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' Only an exception turns the result False. Vetoed property changes in the second
                ' branch still count as success.
                bolSuccess = False

            End Try

            Return bolSuccess

        End Function

        ''' <summary>
        ''' Builds a new, empty bag that describes all thirteen fields for editing and stores it
        ''' both in the ByRef argument and in the return value. Titles, categories and descriptions
        ''' come from the Properties definitions added in LoadProperties, so each name used here
        ''' must have an entry there.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As Support.PropertyBag, _
                                Optional ByVal DefaultProperty As String = Nothing, _
                                Optional ByVal DisplayProperty As String = Nothing) As Support.PropertyBag

            Dim psSpec As Support.PropertySpec

            Try

                pbBag = New Support.PropertyBag
                psSpec = New Support.PropertySpec("IDFaceGroups", Properties("IDFaceGroups").Title, GetType(Integer), Properties("IDFaceGroups").Category, Properties("IDFaceGroups").Description)
                ' The id spec is read-only, so the key cannot be edited through the bag. Its value
                ' still reaches FromPropertyBag from whatever InitializeValues set.
                psSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                ' Without a DefaultProperty, the id becomes the bag's default property.
                ' DisplayProperty is copied as given, Nothing included.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDFaceGroups"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(psSpec)

                ' CreatedByUsersID gets a PropertyUserSpec rather than a plain PropertySpec; its
                ' type is still declared as Integer.
                psSpec = New Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(psSpec)

                psSpec = New Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(psSpec)

                ' The text specs carry an empty default and a maximum length: 150 for iName and
                ' Title, 2000 for Description, 250 for FilePath, 400 for imgFile and 40 for
                ' fgGUID.
                psSpec = New Support.PropertyTextSpec("iName", Properties("iName").Title, GetType(String), Properties("iName").Category, Properties("iName").Description, "", 150)
                pbBag.Properties.Add(psSpec)

                psSpec = New Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, "", 150)
                pbBag.Properties.Add(psSpec)

                psSpec = New Support.PropertyTextSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, "", 2000)
                pbBag.Properties.Add(psSpec)

                ' The integer and date fields other than the user id use a plain PropertySpec with
                ' no length or default argument.
                psSpec = New Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(psSpec)

                psSpec = New Support.PropertyTextSpec("FilePath", Properties("FilePath").Title, GetType(String), Properties("FilePath").Category, Properties("FilePath").Description, "", 250)
                pbBag.Properties.Add(psSpec)

                psSpec = New Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(psSpec)

                psSpec = New Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(psSpec)

                psSpec = New Support.PropertyTextSpec("imgFile", Properties("imgFile").Title, GetType(String), Properties("imgFile").Category, Properties("imgFile").Description, "", 400)
                pbBag.Properties.Add(psSpec)

                psSpec = New Support.PropertyTextSpec("fgGUID", Properties("fgGUID").Title, GetType(String), Properties("fgGUID").Category, Properties("fgGUID").Description, "", 40)
                pbBag.Properties.Add(psSpec)

                psSpec = New Support.PropertySpec("SkinsID", Properties("SkinsID").Title, GetType(Integer), Properties("SkinsID").Category, Properties("SkinsID").Description)
                pbBag.Properties.Add(psSpec)

            Catch ex As Exception

                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' On failure the partly built bag is discarded, and both the argument and the
                ' return value become Nothing, which the callers test for.
                pbBag = Nothing

            End Try

            Return pbBag

        End Function

        ''' <summary>
        ''' Adds the same thirteen fields with the same id and default-property handling as
        ''' CreatePropertyBag. Every string field uses a PropertyRoleSpec with True as its last
        ''' argument instead of a length-limited text spec, and after all specs are added, the bag's
        ''' IsReadOnly is set from the argument.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As Support.PropertyBag, _
                                Optional ByVal IsReadOnly As Boolean = True, _
                                Optional ByVal DefaultProperty As String = Nothing, _
                                Optional ByVal DisplayProperty As String = Nothing) As Support.PropertyBag

            Dim psSpec As Support.PropertySpec

            Try

                pbBag = New Support.PropertyBag
                psSpec = New Support.PropertySpec("IDFaceGroups", Properties("IDFaceGroups").Title, GetType(Integer), Properties("IDFaceGroups").Category, Properties("IDFaceGroups").Description)
                ' The id spec is marked read-only on its own, whatever IsReadOnly is passed for
                ' the bag as a whole.
                psSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDFaceGroups"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(psSpec)

                psSpec = New Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(psSpec)

                psSpec = New Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(psSpec)

                ' The string fields drop the length limits of the editing bag; the preview bag
                ' takes no text input, so only the display spec matters.
                psSpec = New Support.PropertyRoleSpec("iName", Properties("iName").Title, GetType(String), Properties("iName").Category, Properties("iName").Description, True)
                pbBag.Properties.Add(psSpec)

                psSpec = New Support.PropertyRoleSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
                pbBag.Properties.Add(psSpec)

                psSpec = New Support.PropertyRoleSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, True)
                pbBag.Properties.Add(psSpec)

                psSpec = New Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(psSpec)

                psSpec = New Support.PropertyRoleSpec("FilePath", Properties("FilePath").Title, GetType(String), Properties("FilePath").Category, Properties("FilePath").Description, True)
                pbBag.Properties.Add(psSpec)

                psSpec = New Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(psSpec)

                psSpec = New Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(psSpec)

                psSpec = New Support.PropertyRoleSpec("imgFile", Properties("imgFile").Title, GetType(String), Properties("imgFile").Category, Properties("imgFile").Description, True)
                pbBag.Properties.Add(psSpec)

                psSpec = New Support.PropertyRoleSpec("fgGUID", Properties("fgGUID").Title, GetType(String), Properties("fgGUID").Category, Properties("fgGUID").Description, True)
                pbBag.Properties.Add(psSpec)

                psSpec = New Support.PropertySpec("SkinsID", Properties("SkinsID").Title, GetType(Integer), Properties("SkinsID").Category, Properties("SkinsID").Description)
                pbBag.Properties.Add(psSpec)

                ' Mark the bag readonly
                pbBag.IsReadOnly = IsReadOnly

            Catch ex As Exception

                ' On failure the partly built bag is discarded and Nothing is returned;
                ' ToPreviewBag and ToPreviewBags both test for that Nothing.
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                pbBag = Nothing

            End Try

            Return pbBag

        End Function


#End Region

#Region "Properties"

        ''' <summary>
        ''' Loads the hashtable with the current base properties
        ''' </summary>
        Protected Overrides Sub LoadProperties()

            ' Registers one PropertyDefinition per field, keyed by the names the bag and DataSet
            ' methods use. Six definitions carry a display title, description and category; the
            ' other seven pass only the name. The bag builders read Title, Category and
            ' Description from every one of them, so a field added to the class needs an entry
            ' here as well as specs in both bag builders.
            Properties.Add("IDFaceGroups", New Support.PropertyDefinition("IDFaceGroups"))
            Properties.Add("CreatedByUsersID", New Support.PropertyDefinition("CreatedByUsersID"))
            Properties.Add("CreatedDate", New Support.PropertyDefinition("CreatedDate"))
            Properties.Add("iName", New Support.PropertyDefinition("iName", "Internal Name", "The internal name of the list", "Detailed Information"))
            Properties.Add("Title", New Support.PropertyDefinition("Title", "Title", "The title of the item", "General Information"))
            Properties.Add("Description", New Support.PropertyDefinition("Description", "Description", "The description to be displayed for certain lists", "Display Information"))
            Properties.Add("PortalID", New Support.PropertyDefinition("PortalID", "Portal", "The portal the item applies too", "Detailed Information"))
            Properties.Add("FilePath", New Support.PropertyDefinition("FilePath"))
            ' Release is shown to users under the title Status, in the General Information
            ' category.
            Properties.Add("Release", New Support.PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
            Properties.Add("LastUpdated", New Support.PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
            Properties.Add("imgFile", New Support.PropertyDefinition("imgFile"))
            Properties.Add("fgGUID", New Support.PropertyDefinition("fgGUID"))
            Properties.Add("SkinsID", New Support.PropertyDefinition("SkinsID"))

        End Sub

#End Region

#Region "IConvertible methods"

        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            ' Reports Object as the type code. Every conversion below is based on the id, except
            ' ToDateTime, which returns LastUpdated.
            Return TypeCode.Object
        End Function

        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            ' True only for a positive id, so an unfilled object with id 0, or a negative id,
            ' converts to False.
            If _IDFaceGroups > 0 Then Return True Else Return False
        End Function

        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            ' The narrow conversions go through Convert and throw OverflowException when the id is
            ' out of range; for example, id 300 cannot become a Byte.
            Return Convert.ToByte(_IDFaceGroups)
        End Function

        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            ' Treats the id as a character code, so id 65 gives 'A'. A negative id, or one above
            ' 65535, throws OverflowException.
            Return Convert.ToChar(_IDFaceGroups)
        End Function

        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
            ' Returns the last-update time instead of converting the id.
            Return _LastUpdated
        End Function

        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            ' Decimal, Double, Single and Int64 can hold any Int32, so these conversions cannot
            ' overflow.
            Return Convert.ToDecimal(_IDFaceGroups)
        End Function

        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return Convert.ToDouble(_IDFaceGroups)
        End Function

        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            ' Ids above 32767 or below -32768 overflow Int16 and throw.
            Return Convert.ToInt16(_IDFaceGroups)
        End Function

        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            ' Returns the field as it is, with no conversion or range check needed.
            Return _IDFaceGroups
        End Function

        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(_IDFaceGroups)
        End Function

        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            ' SByte holds -128 to 127, so any id from 128 upward throws OverflowException.
            Return Convert.ToSByte(_IDFaceGroups)
        End Function

        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            Return Convert.ToSingle(_IDFaceGroups)
        End Function

        Public Shadows Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            ' The provider is not passed on; Convert.ToString on an Integer formats the id with
            ' the current culture.
            Return Convert.ToString(_IDFaceGroups)
        End Function

        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            ' Delegates to Convert.ChangeType on the id and ignores the provider. Any target type
            ' an Int32 can convert to works, and any other throws InvalidCastException.
            Return Convert.ChangeType(_IDFaceGroups, conversionType)
        End Function

        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            ' The unsigned targets reject negative ids with OverflowException; for example, id -1
            ' cannot become a UInt16.
            Return Convert.ToUInt16(_IDFaceGroups)
        End Function

        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDFaceGroups)
        End Function

        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            ' Like the other unsigned conversions, this one accepts any id of 0 or more and throws
            ' for a negative one.
            Return Convert.ToUInt64(_IDFaceGroups)
        End Function

#End Region


#End Region


    End Class

End Namespace
