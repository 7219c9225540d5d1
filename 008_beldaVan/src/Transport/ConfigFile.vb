' Holds one file-metadata record of eighteen fields and copies it between private fields, XML
' attributes, an ADO.NET DataSet table named "ConfigFile" and PropertyBag objects used for editing
' and read-only preview. Each public setter runs the same sequence: skip equal values, offer the
' change to the base PropertyChange hook with a Cancel flag, then mark the record dirty, store the
' value and call Validate. The DataSet methods depend on CreateDataset producing columns whose
' names match the strings they read and write, and the bag builders look up metadata by those same
' names in the Properties collection that LoadProperties fills. Every conversion method catches
' its own exceptions, hands them to RaiseError or ExceptionManager.Publish according to
' ThrowErrors, and returns a failure value. IDConfigFile is the record's identity: Equals,
' ToString and most IConvertible members are computed from it alone.
Imports beldaVan.Core.Support
Imports beldaVan.Cache
Imports System.Xml.Serialization

Namespace Transport
#Region "Imports"


#End Region

#Region "Class: ConfigFile"

''' <summary>
''' XmlRootAttribute names the root element "ConfigFile", and because every public field property
''' carries an XmlAttribute, a serialized record is a single element with one attribute per field.
''' The ID property is marked XmlIgnore, so the key is written once, under "IDConfigFile".
''' Serializable allows binary serialization of the private fields, including the ones that are
''' never exposed as XML attributes.
''' </summary>
<Serializable(), System.Xml.Serialization.XmlRootAttribute("ConfigFile")> _
Public Class ConfigFile
    Inherits Base
    Implements IConvertible

#Region "Constructors"
    ''' <summary>
    ''' No field is checked here: _Valid is set to True every time. Each constructor, Fill and every
    ''' accepted setter change end with a call to this method, so any rule added here will run after
    ''' each of those changes as well.
    ''' </summary>
    Public Overrides Sub Validate()
        _Valid = True
    End Sub

    ''' <summary>
    ''' Every field keeps the default from its declaration, so a new record has ID 0, empty strings,
    ''' the fixed default FileDate and LastUpdated set to the moment the object was built.
    ''' </summary>
    Public Sub New()
        MyBase.New("ConfigFile")
        Validate()
    End Sub

    ''' <summary>
    ''' The cache argument is declared ByRef but is only stored in the base class Cache property. It
    ''' is not read anywhere in this class.
    ''' </summary>
    Public Sub New(ByRef aCache As CacheManager)
        MyBase.New("ConfigFile")
        Me.Cache = aCache
        Validate()
    End Sub

    ''' <summary>
    ''' The parameter names hide the properties, so the underscore fields have to be assigned
    ''' directly. Because the setters are bypassed, no PropertyChange notification fires and the
    ''' dirty flag is not set. The argument order here is the same as in Fill and in the Fill call
    ''' inside FromDataSet, so a new field has to be added in the same position in all three.
    ''' </summary>
    Public Sub New(ByVal IDConfigFile As Integer, ByVal ConfigID As Integer, ByVal FileTitle As String, ByVal FileName As String, ByVal FileSize As Integer, ByVal FileDate As DateTime, ByVal FileMajor As Integer, ByVal FileMinor As Integer, ByVal LastUpdated As DateTime, ByVal Description As String, ByVal FilePath As String, ByVal FileStatus As Integer, ByVal FileMD5 As String, ByVal ConfigFileID As Integer, ByVal FileRev As Integer, ByVal FileBuild As Integer, ByVal FileIgnore As Boolean, ByVal Release As Integer)
        MyBase.New("ConfigFile")
        _IDConfigFile = IDConfigFile
        _ConfigID = ConfigID
        _FileTitle = FileTitle
        _FileName = FileName
        _FileSize = FileSize
        _FileDate = FileDate
        _FileMajor = FileMajor
        _FileMinor = FileMinor
        _LastUpdated = LastUpdated
        _Description = Description
        _FilePath = FilePath
        _FileStatus = FileStatus
        _FileMD5 = FileMD5
        _ConfigFileID = ConfigFileID
        _FileRev = FileRev
        _FileBuild = FileBuild
        _FileIgnore = FileIgnore
        _Release = Release


        ' Validate runs only once, after all eighteen fields are assigned, not once per field as
        ' it does when the setters are used.
        Validate()
    End Sub

    ''' <summary>
    ''' Overwrites every field of an existing instance in one call, with the same argument order and
    ''' the same setter bypass as the full constructor. FromDataSet uses it to fill each element of
    ''' the array it builds. The dirty flag keeps whatever value it had before the call.
    ''' </summary>
    Public Sub Fill(ByVal IDConfigFile As Integer, ByVal ConfigID As Integer, ByVal FileTitle As String, ByVal FileName As String, ByVal FileSize As Integer, ByVal FileDate As DateTime, ByVal FileMajor As Integer, ByVal FileMinor As Integer, ByVal LastUpdated As DateTime, ByVal Description As String, ByVal FilePath As String, ByVal FileStatus As Integer, ByVal FileMD5 As String, ByVal ConfigFileID As Integer, ByVal FileRev As Integer, ByVal FileBuild As Integer, ByVal FileIgnore As Boolean, ByVal Release As Integer)
        _IDConfigFile = IDConfigFile
        _ConfigID = ConfigID
        _FileTitle = FileTitle
        _FileName = FileName
        _FileSize = FileSize
        _FileDate = FileDate
        _FileMajor = FileMajor
        _FileMinor = FileMinor
        _LastUpdated = LastUpdated
        _Description = Description
        _FilePath = FilePath
        _FileStatus = FileStatus
        _FileMD5 = FileMD5
        _ConfigFileID = ConfigFileID
        _FileRev = FileRev
        _FileBuild = FileBuild
        _FileIgnore = FileIgnore
        _Release = Release

        Validate()
    End Sub
#End Region

#Region "Functions"
    ' primary key
    Public Overrides Function ToString() As String
        ' Only the key is returned. For example, a record with ID 42 gives "42" whatever its file
        ' name is, which is the same text the IConvertible ToString overload produces.
        Return _IDConfigFile.ToString
    End Function

    ''' <summary>
    ''' Identity is the key alone: two records that both have ID 7 are equal even if their FileName,
    ''' FileMD5 and every other field differ. The exact runtime types must also match, so an
    ''' instance of a derived class never equals a plain ConfigFile with the same ID.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Not the same if the object is nothing
        If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then Return False
        ' The cast cannot fail at this point, because the type check above has already rejected
        ' any other type.
        Return (CType(obj, ConfigFile).IDConfigFile = IDConfigFile)
    End Function

#End Region

#Region "Accessors"
    ''' <summary>
    ''' The base-class override, hidden from XML and from property grids so the key appears only
    ''' through IDConfigFile. Its setter reports the change under the name "IDConfigFile", not "ID",
    ''' so handlers see the same name whichever property was used.
    ''' </summary>
    <XmlIgnore(), System.ComponentModel.Browsable(False)> _
    Public Overrides Property ID() As Integer
        Get
            Return _IDConfigFile
        End Get
        Set(ByVal Value As Integer)
            ' Assigning the value the field already holds ends here, so no notification is raised,
            ' the dirty flag is left alone and Validate is not called.
            If Value <> _IDConfigFile Then
                Dim Cancel As Boolean = False
                ' The hook gets the new value followed by the old one. If Cancel is True when it
                ' returns, the change is dropped and the field keeps its old value.
                PropertyChange(Me, "IDConfigFile", Value, _IDConfigFile, Cancel)
                If Not Cancel Then
                    ' Dirty is flagged before the store and Validate runs after it, so any
                    ' validation rule sees the new value. Every other setter in this class follows
                    ' the same order.
                    _IsDirty = True
                    _IDConfigFile = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is the key that gets serialized and shown. It shares its backing field with ID.
    ''' </summary>
    <System.ComponentModel.Description("The unique id assigned to the record"), XmlAttribute("IDConfigFile")> _
    Public Overloads Property IDConfigFile() As Integer
        Get
            Return _IDConfigFile
        End Get
        Set(ByVal Value As Integer)
            ' Delegating to ID means both property names go through the same compare, veto and
            ' dirty path, so there is one place to change if that logic changes.
            ID = Value
        End Set
    End Property

    <XmlAttribute("ConfigID"), System.ComponentModel.Description("")> _
    Public Property ConfigID() As Integer
        Get
            Return _ConfigID
        End Get
        Set(ByVal Value As Integer)
            ' This is the same pattern as ID. Integers are compared by value, so setting ConfigID
            ' from 3 to 3 raises nothing, while setting it from 3 to 4 notifies once and marks the
            ' record dirty.
            If Value <> _ConfigID Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "ConfigID", Value, _ConfigID, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _ConfigID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Description(""), XmlAttribute("FileTitle")> _
    Public Property FileTitle() As String
        Get
            Return _FileTitle
        End Get
        Set(ByVal Value As String)
            ' Strings are compared with Visual Basic string rules, under which Nothing and "" are
            ' equal. Setting FileTitle to Nothing while it holds "" is therefore treated as no
            ' change, and the field keeps "".
            If Value <> _FileTitle Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "FileTitle", Value, _FileTitle, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _FileTitle = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Description(""), XmlAttribute("FileName")> _
    Public Property FileName() As String
        Get
            Return _FileName
        End Get
        Set(ByVal Value As String)
            ' Comparison uses the same Nothing/"" equivalence as FileTitle. Any other difference
            ' counts as a change, so the record is marked dirty.
            If Value <> _FileName Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "FileName", Value, _FileName, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _FileName = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("FileSize"), System.ComponentModel.Description("")> _
    Public Property FileSize() As Integer
        Get
            Return _FileSize
        End Get
        Set(ByVal Value As Integer)
            ' An integer with no range check in the setter or in Validate. Negative sizes are
            ' stored exactly as they are given.
            If Value <> _FileSize Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "FileSize", Value, _FileSize, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _FileSize = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("FileDate"), System.ComponentModel.Description("")> _
    Public Property FileDate() As [DateTime]
        Get
            Return _FileDate
        End Get
        Set(ByVal Value As [DateTime])
            ' DateTime inequality compares only ticks and ignores Kind, so a UTC value and a local
            ' value with the same ticks count as equal and raise no change.
            If Value <> _FileDate Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "FileDate", Value, _FileDate, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _FileDate = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("FileMajor"), System.ComponentModel.Description("")> _
    Public Property FileMajor() As Integer
        Get
            Return _FileMajor
        End Get
        Set(ByVal Value As Integer)
            ' Stored independently of FileMinor, FileRev and FileBuild. No method in this class
            ' combines the four into a single version value.
            If Value <> _FileMajor Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "FileMajor", Value, _FileMajor, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _FileMajor = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("FileMinor"), System.ComponentModel.Description("")> _
    Public Property FileMinor() As Integer
        Get
            Return _FileMinor
        End Get
        Set(ByVal Value As Integer)
            ' Same compare, veto and dirty sequence as FileMajor.
            If Value <> _FileMinor Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "FileMinor", Value, _FileMinor, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _FileMinor = Value
                    Validate()
                End If
            End If
        End Set
    End Property


    <System.ComponentModel.Description("The last time the record was updated"), XmlAttribute("LastUpdated")> _
    Public Property LastUpdated() As [DateTime]
        Get
            Return _LastUpdated
        End Get
        Set(ByVal Value As [DateTime])
            ' Nothing in this class refreshes this value when other properties change. It moves
            ' only when it is assigned here, through Fill, through the full constructor or from a
            ' DataSet or bag.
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

    <System.ComponentModel.Description(""), XmlAttribute("Description")> _
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal Value As String)
            ' Uses the same string comparison as the other text properties. An edit that only
            ' changes letter case counts as a change under binary comparison.
            If Value <> _Description Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "Description", Value, _Description, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _Description = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("FilePath"), System.ComponentModel.Description("")> _
    Public Property FilePath() As String
        Get
            Return _FilePath
        End Get
        Set(ByVal Value As String)
            ' The path is stored as given. Nothing here checks that it exists or that it is well
            ' formed.
            If Value <> _FilePath Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "FilePath", Value, _FilePath, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _FilePath = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("FileStatus"), System.ComponentModel.Description("")> _
    Public Property FileStatus() As Integer
        Get
            Return _FileStatus
        End Get
        Set(ByVal Value As Integer)
            ' A plain integer, with no mapping to named states anywhere in this class.
            If Value <> _FileStatus Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "FileStatus", Value, _FileStatus, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _FileStatus = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Description(""), XmlAttribute("FileMD5")> _
    Public Property FileMD5() As String
        Get
            Return _FileMD5
        End Get
        Set(ByVal Value As String)
            ' Treated as an opaque string. It is not recomputed from the file or checked against
            ' it in this class.
            If Value <> _FileMD5 Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "FileMD5", Value, _FileMD5, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _FileMD5 = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("ConfigFileID"), System.ComponentModel.Description("")> _
    Public Property ConfigFileID() As Integer
        Get
            Return _ConfigFileID
        End Get
        Set(ByVal Value As Integer)
            ' Unlike the other integer fields, the bag loader reads this one through
            ' RawValue.ToInt32(). Editing it here follows the ordinary setter path.
            If Value <> _ConfigFileID Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "ConfigFileID", Value, _ConfigFileID, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _ConfigFileID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Description(""), XmlAttribute("FileRev")> _
    Public Property FileRev() As Integer
        Get
            Return _FileRev
        End Get
        Set(ByVal Value As Integer)
            ' Same setter pattern as the other version parts.
            If Value <> _FileRev Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "FileRev", Value, _FileRev, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _FileRev = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("FileBuild"), System.ComponentModel.Description("")> _
    Public Property FileBuild() As Integer
        Get
            Return _FileBuild
        End Get
        Set(ByVal Value As Integer)
            ' Same setter pattern as the other version parts.
            If Value <> _FileBuild Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "FileBuild", Value, _FileBuild, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _FileBuild = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Description(""), XmlAttribute("FileIgnore")> _
    Public Property FileIgnore() As Boolean
        Get
            Return _FileIgnore
        End Get
        Set(ByVal Value As Boolean)
            ' For a Boolean, the inequality check means only a real toggle from False to True or
            ' back raises a notification.
            If Value <> _FileIgnore Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "FileIgnore", Value, _FileIgnore, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _FileIgnore = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("Release"), System.ComponentModel.Description("")> _
    Public Property Release() As Integer
        Get
            Return _Release
        End Get
        Set(ByVal Value As Integer)
            ' Same compare, veto and dirty sequence as the other integer fields.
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
#End Region

#Region "ToDataSet"

    ''' <summary>
    ''' Works in two modes. If an array is passed, even an empty one, the table gets one row per
    ''' element, read through the public getters, and this instance is ignored. If no array is
    ''' passed, a single row is built from this instance's own fields. An empty array gives a table
    ''' with no rows. The array is only read, never replaced.
    ''' </summary>
    Public Function ToDataSet(Optional ByRef objConfigFile() As ConfigFile = Nothing) As DataSet
        Try
            Dim dsConfigFile As DataSet
            ' CreateDataset fills dsConfigFile through its ByRef parameter. If it fails, the
            ' method skips straight to the final Return Nothing.
            If CreateDataset(dsConfigFile) Then
                Dim drConfigFile As DataRow
                If Not objConfigFile Is Nothing Then
                    ' A Nothing element in the array throws a NullReferenceException when its ID
                    ' is read. That exception is handled by the catch below, and the method
                    ' returns Nothing.
                    For Each objConfigFileTmp As ConfigFile In objConfigFile
                        drConfigFile = dsConfigFile.Tables("ConfigFile").NewRow
                        ' ID and IDConfigFile read the same field, so either gives the primary-key
                        ' value.
                        drConfigFile("IDConfigFile") = objConfigFileTmp.ID
                        drConfigFile("ConfigID") = objConfigFileTmp.ConfigID
                        drConfigFile("FileTitle") = objConfigFileTmp.FileTitle
                        drConfigFile("FileName") = objConfigFileTmp.FileName
                        drConfigFile("FileSize") = objConfigFileTmp.FileSize
                        drConfigFile("FileDate") = objConfigFileTmp.FileDate
                        drConfigFile("FileMajor") = objConfigFileTmp.FileMajor
                        drConfigFile("FileMinor") = objConfigFileTmp.FileMinor
                        drConfigFile("LastUpdated") = objConfigFileTmp.LastUpdated
                        drConfigFile("Description") = objConfigFileTmp.Description
                        drConfigFile("FilePath") = objConfigFileTmp.FilePath
                        drConfigFile("FileStatus") = objConfigFileTmp.FileStatus
                        drConfigFile("FileMD5") = objConfigFileTmp.FileMD5
                        drConfigFile("ConfigFileID") = objConfigFileTmp.ConfigFileID
                        drConfigFile("FileRev") = objConfigFileTmp.FileRev
                        drConfigFile("FileBuild") = objConfigFileTmp.FileBuild
                        drConfigFile("FileIgnore") = objConfigFileTmp.FileIgnore
                        drConfigFile("Release") = objConfigFileTmp.Release
                        ' The table's primary key rejects duplicates. Two elements with the same
                        ' ID raise a ConstraintException on the second Add, which is caught below
                        ' and leads to Nothing being returned.
                        dsConfigFile.Tables("ConfigFile").Rows.Add(drConfigFile)
                    Next
                Else
                    ' This branch reads the backing fields directly instead of the getters. The
                    ' row therefore matches exactly what the private fields hold.
                    drConfigFile = dsConfigFile.Tables("ConfigFile").NewRow
                    drConfigFile("IDConfigFile") = _IDConfigFile
                    drConfigFile("ConfigID") = _ConfigID
                    drConfigFile("FileTitle") = _FileTitle
                    drConfigFile("FileName") = _FileName
                    drConfigFile("FileSize") = _FileSize
                    drConfigFile("FileDate") = _FileDate
                    drConfigFile("FileMajor") = _FileMajor
                    drConfigFile("FileMinor") = _FileMinor
                    drConfigFile("LastUpdated") = _LastUpdated
                    drConfigFile("Description") = _Description
                    drConfigFile("FilePath") = _FilePath
                    drConfigFile("FileStatus") = _FileStatus
                    drConfigFile("FileMD5") = _FileMD5
                    drConfigFile("ConfigFileID") = _ConfigFileID
                    drConfigFile("FileRev") = _FileRev
                    drConfigFile("FileBuild") = _FileBuild
                    drConfigFile("FileIgnore") = _FileIgnore
                    drConfigFile("Release") = _Release
                    dsConfigFile.Tables("ConfigFile").Rows.Add(drConfigFile)
                End If
                Return dsConfigFile
            End If
        Catch ex As Exception
            ' When ThrowErrors is set, the exception goes to the base RaiseError. Otherwise it is
            ' published through the Exception Management Application Block and not thrown any
            ' further.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
        End Try
        ' Reached when CreateDataset fails or an exception is handled, so callers must treat
        ' Nothing as failure.
        Return Nothing
    End Function

    ''' <summary>
    ''' Loads either this instance or a new array, depending on whether the caller's array variable
    ''' is Nothing. To get array mode the caller must pass a non-Nothing array, for example an empty
    ''' one. That array is then replaced with a new one sized to the table. In single mode, only the
    ''' first row of the view is read and any further rows are ignored.
    ''' </summary>
    Public Function FromDataSet(ByRef dsConfigFile As DataSet, Optional ByRef objConfigFile() As ConfigFile = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
        ' load from a dataset
        If dsConfigFile Is Nothing Then Return False

        ' Starts as True and is cleared either by an empty table or by a handled exception.
        Dim Succeeded As Boolean = True
        Try
            ' A TableIndex beyond the DataSet's tables throws inside the Try, so the result is
            ' False rather than an unhandled exception.
            Dim dv As New DataView(dsConfigFile.Tables(TableIndex))


            If dv.Count > 0 Then
                Dim i As Integer = 0
                Dim drv As DataRowView
                If objConfigFile Is Nothing Then
                    ' The first row in view order. Because the DataView is built with no sort or
                    ' filter, this is the first row of the table.
                    drv = dv.Item(0)
                    ' Fields are written directly, so no notifications fire and the dirty flag is
                    ' untouched. A DBNull in any column fails its CType with an
                    ' InvalidCastException. Fields assigned before the failing column keep their
                    ' new values, and the method returns False.
                    _IDConfigFile = CType(drv("IDConfigFile"), Integer)
                    _ConfigID = CType(drv("ConfigID"), Integer)
                    _FileTitle = CType(drv("FileTitle"), String)
                    _FileName = CType(drv("FileName"), String)
                    _FileSize = CType(drv("FileSize"), Integer)
                    _FileDate = CType(drv("FileDate"), [DateTime])
                    _FileMajor = CType(drv("FileMajor"), Integer)
                    _FileMinor = CType(drv("FileMinor"), Integer)
                    _LastUpdated = CType(drv("LastUpdated"), [DateTime])
                    _Description = CType(drv("Description"), String)
                    _FilePath = CType(drv("FilePath"), String)
                    _FileStatus = CType(drv("FileStatus"), Integer)
                    _FileMD5 = CType(drv("FileMD5"), String)
                    _ConfigFileID = CType(drv("ConfigFileID"), Integer)
                    _FileRev = CType(drv("FileRev"), Integer)
                    _FileBuild = CType(drv("FileBuild"), Integer)
                    _FileIgnore = CType(drv("FileIgnore"), Boolean)
                    _Release = CType(drv("Release"), Integer)
                Else
                    ' ReDim takes the upper bound, not the length. For example, three rows give
                    ' ReDim(2), which holds elements 0, 1 and 2, one per row.
                    ReDim objConfigFile(dv.Count - 1)

                    For Each drv In dv
                        ' Each element is built with the parameterless constructor, so it carries
                        ' no Cache reference. Fill then overwrites every field, including the
                        ' LastUpdated value set at construction.
                        objConfigFile(i) = New ConfigFile
                        ' The same CType rules apply here as in single mode. If a later row fails,
                        ' earlier elements are already filled, while the remaining slots stay
                        ' Nothing.
                        objConfigFile(i).Fill(CType(drv("IDConfigFile"), Integer), CType(drv("ConfigID"), Integer), CType(drv("FileTitle"), String), CType(drv("FileName"), String), CType(drv("FileSize"), Integer), CType(drv("FileDate"), [DateTime]), CType(drv("FileMajor"), Integer), CType(drv("FileMinor"), Integer), CType(drv("LastUpdated"), [DateTime]), CType(drv("Description"), String), CType(drv("FilePath"), String), CType(drv("FileStatus"), Integer), CType(drv("FileMD5"), String), CType(drv("ConfigFileID"), Integer), CType(drv("FileRev"), Integer), CType(drv("FileBuild"), Integer), CType(drv("FileIgnore"), Boolean), CType(drv("Release"), Integer))
                        i = i + 1
                    Next
                End If
            Else
                ' An empty table clears the caller's array variable in both modes. In single mode
                ' this instance keeps all its existing field values.
                objConfigFile = Nothing
                Succeeded = False
            End If
        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' After the error is reported, the method still returns normally, with False.
            Succeeded = False
        End Try
        Return Succeeded
    End Function

    ''' <summary>
    ''' Always builds a new DataSet and assigns it to the ByRef argument, replacing anything the
    ''' caller's variable held. The column names and types mirror the eighteen fields, and
    ''' ToDataSet, FromDataSet and the bag readers all rely on these exact names.
    ''' </summary>
    Public Function CreateDataset(ByRef dsConfigFile As DataSet) As Boolean

        Dim Succeeded As Boolean = True

        ' create the dataset
        Try
            dsConfigFile = New DataSet()
            Dim dtConfigFile As DataTable = dsConfigFile.Tables.Add("ConfigFile")
            Dim col As DataColumn
            ' The first column is kept in col so that it can become the primary key once all the
            ' columns have been added.
            col = dtConfigFile.Columns.Add("IDConfigFile", System.Type.GetType("System.Int32"))
            dtConfigFile.Columns.Add("ConfigID", System.Type.GetType("System.Int32"))
            dtConfigFile.Columns.Add("FileTitle", System.Type.GetType("System.String"))
            dtConfigFile.Columns.Add("FileName", System.Type.GetType("System.String"))
            dtConfigFile.Columns.Add("FileSize", System.Type.GetType("System.Int32"))
            dtConfigFile.Columns.Add("FileDate", System.Type.GetType("System.DateTime"))
            dtConfigFile.Columns.Add("FileMajor", System.Type.GetType("System.Int32"))
            dtConfigFile.Columns.Add("FileMinor", System.Type.GetType("System.Int32"))
            dtConfigFile.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
            dtConfigFile.Columns.Add("Description", System.Type.GetType("System.String"))
            dtConfigFile.Columns.Add("FilePath", System.Type.GetType("System.String"))
            dtConfigFile.Columns.Add("FileStatus", System.Type.GetType("System.Int32"))
            dtConfigFile.Columns.Add("FileMD5", System.Type.GetType("System.String"))
            dtConfigFile.Columns.Add("ConfigFileID", System.Type.GetType("System.Int32"))
            dtConfigFile.Columns.Add("FileRev", System.Type.GetType("System.Int32"))
            dtConfigFile.Columns.Add("FileBuild", System.Type.GetType("System.Int32"))
            dtConfigFile.Columns.Add("FileIgnore", System.Type.GetType("System.Boolean"))
            dtConfigFile.Columns.Add("Release", System.Type.GetType("System.Int32"))
            ' Making IDConfigFile the primary key means each row needs a unique, non-null ID.
            ' Because ToDataSet writes into this table, it inherits that rule.
            dtConfigFile.PrimaryKey = New DataColumn() {col}

        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' On failure, dsConfigFile may hold a partly built DataSet, but callers test the
            ' returned flag first.
            Succeeded = False
        End Try
        Return Succeeded
    End Function
#End Region

#Region "ToPropertyBag"
    ''' <summary>
    ''' The function name serves as the result variable, and CreatePropertyBag assigns it through
    ''' its ByRef parameter. Values come from the passed record when one is given, read through its
    ''' getters, and otherwise from this instance's fields. The record argument is read but never
    ''' replaced.
    ''' </summary>
    Public Overloads Function ToPropertyBag(Optional ByRef objConfigFile As ConfigFile = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Try
            ' If the layout cannot be built, the method returns Nothing before any value is set.
            If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            If objConfigFile Is Nothing Then
                ' These lookups only work because CreatePropertyBag added a spec under each of
                ' these names. A field missing from that method would fail here and end in the
                ' catch below.
                ToPropertyBag.Properties("IDConfigFile").InitializeValues(_IDConfigFile)
                ToPropertyBag.Properties("ConfigID").InitializeValues(_ConfigID)
                ToPropertyBag.Properties("FileTitle").InitializeValues(_FileTitle)
                ToPropertyBag.Properties("FileName").InitializeValues(_FileName)
                ToPropertyBag.Properties("FileSize").InitializeValues(_FileSize)
                ToPropertyBag.Properties("FileDate").InitializeValues(_FileDate)
                ToPropertyBag.Properties("FileMajor").InitializeValues(_FileMajor)
                ToPropertyBag.Properties("FileMinor").InitializeValues(_FileMinor)
                ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                ToPropertyBag.Properties("Description").InitializeValues(_Description)
                ToPropertyBag.Properties("FilePath").InitializeValues(_FilePath)
                ToPropertyBag.Properties("FileStatus").InitializeValues(_FileStatus)
                ToPropertyBag.Properties("FileMD5").InitializeValues(_FileMD5)
                ToPropertyBag.Properties("ConfigFileID").InitializeValues(_ConfigFileID)
                ToPropertyBag.Properties("FileRev").InitializeValues(_FileRev)
                ToPropertyBag.Properties("FileBuild").InitializeValues(_FileBuild)
                ToPropertyBag.Properties("FileIgnore").InitializeValues(_FileIgnore)
                ToPropertyBag.Properties("Release").InitializeValues(_Release)
            Else
                ' When a record is passed, its public getters are used. For ID this gives the same
                ' value as the backing field.
                ToPropertyBag.Properties("IDConfigFile").InitializeValues(objConfigFile.IDConfigFile)
                ToPropertyBag.Properties("ConfigID").InitializeValues(objConfigFile.ConfigID)
                ToPropertyBag.Properties("FileTitle").InitializeValues(objConfigFile.FileTitle)
                ToPropertyBag.Properties("FileName").InitializeValues(objConfigFile.FileName)
                ToPropertyBag.Properties("FileSize").InitializeValues(objConfigFile.FileSize)
                ToPropertyBag.Properties("FileDate").InitializeValues(objConfigFile.FileDate)
                ToPropertyBag.Properties("FileMajor").InitializeValues(objConfigFile.FileMajor)
                ToPropertyBag.Properties("FileMinor").InitializeValues(objConfigFile.FileMinor)
                ToPropertyBag.Properties("LastUpdated").InitializeValues(objConfigFile.LastUpdated)
                ToPropertyBag.Properties("Description").InitializeValues(objConfigFile.Description)
                ToPropertyBag.Properties("FilePath").InitializeValues(objConfigFile.FilePath)
                ToPropertyBag.Properties("FileStatus").InitializeValues(objConfigFile.FileStatus)
                ToPropertyBag.Properties("FileMD5").InitializeValues(objConfigFile.FileMD5)
                ToPropertyBag.Properties("ConfigFileID").InitializeValues(objConfigFile.ConfigFileID)
                ToPropertyBag.Properties("FileRev").InitializeValues(objConfigFile.FileRev)
                ToPropertyBag.Properties("FileBuild").InitializeValues(objConfigFile.FileBuild)
                ToPropertyBag.Properties("FileIgnore").InitializeValues(objConfigFile.FileIgnore)
                ToPropertyBag.Properties("Release").InitializeValues(objConfigFile.Release)
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' Any failure while filling values discards the whole bag, so the caller gets Nothing
            ' rather than a partly filled bag.
            ToPropertyBag = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds the editable layout from one row of a DataSet. The row's objects are passed through
    ''' without conversion, so a DBNull in a column goes into the bag unchanged.
    ''' </summary>
    Public Overloads Function ToPropertyBag(ByRef dsConfigFile As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        ' With no DataSet, the caller still gets the full editable layout, with the default
        ' property set to IDConfigFile and no values filled in.
        If dsConfigFile Is Nothing Then Return CreatePropertyBag(Nothing)

        Dim Succeeded As Boolean = True
        Try
            ' Same layout step as the record overload. The bag is assigned through the function
            ' name.
            If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            Dim dv As New DataView(dsConfigFile.Tables(TableIndex))

            ' A RowIndex past the end still returns the layout, just without values. For example,
            ' with 2 rows, RowIndex 2 fails the test 2 > 2 and skips all the initializations.
            If dv.Count > RowIndex Then
                Dim drv As DataRowView = dv.Item(RowIndex)

                ToPropertyBag.Properties("IDConfigFile").InitializeValues(drv("IDConfigFile"))
                ToPropertyBag.Properties("ConfigID").InitializeValues(drv("ConfigID"))
                ToPropertyBag.Properties("FileTitle").InitializeValues(drv("FileTitle"))
                ToPropertyBag.Properties("FileName").InitializeValues(drv("FileName"))
                ToPropertyBag.Properties("FileSize").InitializeValues(drv("FileSize"))
                ToPropertyBag.Properties("FileDate").InitializeValues(drv("FileDate"))
                ToPropertyBag.Properties("FileMajor").InitializeValues(drv("FileMajor"))
                ToPropertyBag.Properties("FileMinor").InitializeValues(drv("FileMinor"))
                ToPropertyBag.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
                ToPropertyBag.Properties("Description").InitializeValues(drv("Description"))
                ToPropertyBag.Properties("FilePath").InitializeValues(drv("FilePath"))
                ToPropertyBag.Properties("FileStatus").InitializeValues(drv("FileStatus"))
                ToPropertyBag.Properties("FileMD5").InitializeValues(drv("FileMD5"))
                ToPropertyBag.Properties("ConfigFileID").InitializeValues(drv("ConfigFileID"))
                ToPropertyBag.Properties("FileRev").InitializeValues(drv("FileRev"))
                ToPropertyBag.Properties("FileBuild").InitializeValues(drv("FileBuild"))
                ToPropertyBag.Properties("FileIgnore").InitializeValues(drv("FileIgnore"))
                ToPropertyBag.Properties("Release").InitializeValues(drv("Release"))
            End If
        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' A bad TableIndex or a missing column ends here, and the method returns Nothing.
            ToPropertyBag = Nothing
        End Try
        Return ToPropertyBag
    End Function

    ''' <summary>
    ''' Mirrors the DataSet overload of ToPropertyBag, but builds its layout with CreatePreviewBag.
    ''' In that layout the text fields use role specs and the whole bag is marked read-only.
    ''' </summary>
    Public Overloads Function ToPreviewBag(ByRef dsConfigFile As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        ' For a null dataset the read-only preview layout is returned without values.
        If dsConfigFile Is Nothing Then Return CreatePreviewBag(Nothing)

        Dim Succeeded As Boolean = True
        Try
            ' The True argument makes the preview bag read-only. DefaultProperty and
            ' DisplayProperty are passed on unchanged.
            If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            Dim dv As New DataView(dsConfigFile.Tables(TableIndex))

            ' As in ToPropertyBag, a RowIndex outside the view returns a bag with its layout but
            ' no values.
            If dv.Count > RowIndex Then
                Dim drv As DataRowView = dv.Item(RowIndex)

                ToPreviewBag.Properties("IDConfigFile").InitializeValues(drv("IDConfigFile"))
                ToPreviewBag.Properties("ConfigID").InitializeValues(drv("ConfigID"))
                ToPreviewBag.Properties("FileTitle").InitializeValues(drv("FileTitle"))
                ToPreviewBag.Properties("FileName").InitializeValues(drv("FileName"))
                ToPreviewBag.Properties("FileSize").InitializeValues(drv("FileSize"))
                ToPreviewBag.Properties("FileDate").InitializeValues(drv("FileDate"))
                ToPreviewBag.Properties("FileMajor").InitializeValues(drv("FileMajor"))
                ToPreviewBag.Properties("FileMinor").InitializeValues(drv("FileMinor"))
                ToPreviewBag.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
                ToPreviewBag.Properties("Description").InitializeValues(drv("Description"))
                ToPreviewBag.Properties("FilePath").InitializeValues(drv("FilePath"))
                ToPreviewBag.Properties("FileStatus").InitializeValues(drv("FileStatus"))
                ToPreviewBag.Properties("FileMD5").InitializeValues(drv("FileMD5"))
                ToPreviewBag.Properties("ConfigFileID").InitializeValues(drv("ConfigFileID"))
                ToPreviewBag.Properties("FileRev").InitializeValues(drv("FileRev"))
                ToPreviewBag.Properties("FileBuild").InitializeValues(drv("FileBuild"))
                ToPreviewBag.Properties("FileIgnore").InitializeValues(drv("FileIgnore"))
                ToPreviewBag.Properties("Release").InitializeValues(drv("Release"))
            End If
        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' The layout built before the failure is dropped, so a failed preview always comes
            ' back as Nothing.
            ToPreviewBag = Nothing
        End Try
        Return ToPreviewBag
    End Function

    ''' <summary>
    ''' Builds one read-only preview bag per row and collects them in a Hashtable, with each bag as
    ''' a key. Each value is the row's IDConfigFile, or the matching entry from aHash when the table
    ''' has that ID as a string key. A Nothing DataSet gives an empty Hashtable.
    ''' </summary>
    Public Function ToPreviewBags(ByRef dsConfigFile As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
        If dsConfigFile Is Nothing Then Return New Hashtable()

        Dim bags As New Hashtable
        Dim bag As beldaVan.Core.Support.PropertyBag
        Try
            ' All rows are used in table order. There is no RowIndex here, unlike the single-bag
            ' methods.
            Dim dv As New DataView(dsConfigFile.Tables(TableIndex))
            For Each drv As DataRowView In dv
                ' A new layout is created for every row, so no bag is shared between entries. If a
                ' layout cannot be built, the method returns Nothing instead of the bags collected
                ' so far.
                If CreatePreviewBag(bag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                bag.Properties("IDConfigFile").InitializeValues(drv("IDConfigFile"))
                bag.Properties("ConfigID").InitializeValues(drv("ConfigID"))
                bag.Properties("FileTitle").InitializeValues(drv("FileTitle"))
                bag.Properties("FileName").InitializeValues(drv("FileName"))
                bag.Properties("FileSize").InitializeValues(drv("FileSize"))
                bag.Properties("FileDate").InitializeValues(drv("FileDate"))
                bag.Properties("FileMajor").InitializeValues(drv("FileMajor"))
                bag.Properties("FileMinor").InitializeValues(drv("FileMinor"))
                bag.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
                bag.Properties("Description").InitializeValues(drv("Description"))
                bag.Properties("FilePath").InitializeValues(drv("FilePath"))
                bag.Properties("FileStatus").InitializeValues(drv("FileStatus"))
                bag.Properties("FileMD5").InitializeValues(drv("FileMD5"))
                bag.Properties("ConfigFileID").InitializeValues(drv("ConfigFileID"))
                bag.Properties("FileRev").InitializeValues(drv("FileRev"))
                bag.Properties("FileBuild").InitializeValues(drv("FileBuild"))
                bag.Properties("FileIgnore").InitializeValues(drv("FileIgnore"))
                bag.Properties("Release").InitializeValues(drv("Release"))

                ' The integer ID is turned into text for the lookup. For example, ID 5 is looked
                ' up as "5", so aHash must use string keys in that form.
                If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(drv("IDConfigFile"), String)) Then
                    ' The entry's value member replaces the raw ID as the value stored against
                    ' this bag.
                    bags.Add(bag, aHash(CType(drv("IDConfigFile"), String)).value)
                Else
                    ' Without a match, the boxed ID from the row is stored as is. For example, ID
                    ' 5 stores the integer 5.
                    bags.Add(bag, drv("IDConfigFile"))
                End If
            Next
        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' A failure on any row discards every bag collected so far, and the caller gets an
            ' empty Hashtable.
            bags = New Hashtable()
        End Try
        Return bags
    End Function

    ''' <summary>
    ''' Writes bag values to one of three targets. If CreateIfNothing is set and no record is
    ''' passed, a new record is created and returned through the ByRef argument, and this instance
    ''' is left alone. If no record is passed and CreateIfNothing is False, this instance's fields
    ''' are written directly. If a record is passed, it is updated through its public setters.
    ''' </summary>
    Public Function FromPropertyBag(ByRef pbConfigFile As beldaVan.Core.Support.PropertyBag, Optional ByRef objConfigFile As ConfigFile = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
        If pbConfigFile Is Nothing Then Return False

        Dim Succeeded As Boolean = True
        Try
            ' And evaluates both sides. This is fine here because both operands are plain checks
            ' with no side effects.
            If CreateIfNothing And objConfigFile Is Nothing Then
                objConfigFile = New ConfigFile
            End If
            ' Only the case with no target record and CreateIfNothing False reaches the direct
            ' write into this instance.
            If objConfigFile Is Nothing Then
                ' Every key read here must exist in the bag. A bag built by CreatePropertyBag or
                ' CreatePreviewBag has all eighteen keys.
                _IDConfigFile = CType(pbConfigFile.Properties("IDConfigFile").Value, Integer)
                ' ConfigID and ConfigFileID are read through RawValue.ToInt32() instead of Value,
                ' unlike the other fields. Changing this would change what is read for these two
                ' fields.
                _ConfigID = CType(pbConfigFile.Properties("ConfigID").RawValue.ToInt32(), Integer)
                _FileTitle = CType(pbConfigFile.Properties("FileTitle").Value, String)
                _FileName = CType(pbConfigFile.Properties("FileName").Value, String)
                _FileSize = CType(pbConfigFile.Properties("FileSize").Value, Integer)
                _FileDate = CType(pbConfigFile.Properties("FileDate").Value, [DateTime])
                _FileMajor = CType(pbConfigFile.Properties("FileMajor").Value, Integer)
                _FileMinor = CType(pbConfigFile.Properties("FileMinor").Value, Integer)
                _LastUpdated = CType(pbConfigFile.Properties("LastUpdated").Value, [DateTime])
                _Description = CType(pbConfigFile.Properties("Description").Value, String)
                _FilePath = CType(pbConfigFile.Properties("FilePath").Value, String)
                _FileStatus = CType(pbConfigFile.Properties("FileStatus").Value, Integer)
                _FileMD5 = CType(pbConfigFile.Properties("FileMD5").Value, String)
                _ConfigFileID = CType(pbConfigFile.Properties("ConfigFileID").RawValue.ToInt32(), Integer)
                _FileRev = CType(pbConfigFile.Properties("FileRev").Value, Integer)
                _FileBuild = CType(pbConfigFile.Properties("FileBuild").Value, Integer)
                _FileIgnore = CType(pbConfigFile.Properties("FileIgnore").Value, Boolean)
                ' Fields assigned before a failing cast keep their new values. This branch does
                ' not call Validate and does not set the dirty flag.
                _Release = CType(pbConfigFile.Properties("Release").Value, Integer)

            Else
                ' Going through the setters means each field raises PropertyChange, can be vetoed,
                ' marks the record dirty and runs Validate. Values that are already equal are
                ' skipped. A veto on one field does not stop the fields after it.
                objConfigFile.IDConfigFile = CType(pbConfigFile.Properties("IDConfigFile").Value, Integer)
                objConfigFile.ConfigID = CType(pbConfigFile.Properties("ConfigID").RawValue.ToInt32(), Integer)
                objConfigFile.FileTitle = CType(pbConfigFile.Properties("FileTitle").Value, String)
                objConfigFile.FileName = CType(pbConfigFile.Properties("FileName").Value, String)
                objConfigFile.FileSize = CType(pbConfigFile.Properties("FileSize").Value, Integer)
                objConfigFile.FileDate = CType(pbConfigFile.Properties("FileDate").Value, [DateTime])
                objConfigFile.FileMajor = CType(pbConfigFile.Properties("FileMajor").Value, Integer)
                objConfigFile.FileMinor = CType(pbConfigFile.Properties("FileMinor").Value, Integer)
                objConfigFile.LastUpdated = CType(pbConfigFile.Properties("LastUpdated").Value, [DateTime])
                objConfigFile.Description = CType(pbConfigFile.Properties("Description").Value, String)
                objConfigFile.FilePath = CType(pbConfigFile.Properties("FilePath").Value, String)
                objConfigFile.FileStatus = CType(pbConfigFile.Properties("FileStatus").Value, Integer)
                objConfigFile.FileMD5 = CType(pbConfigFile.Properties("FileMD5").Value, String)
                objConfigFile.ConfigFileID = CType(pbConfigFile.Properties("ConfigFileID").RawValue.ToInt32(), Integer)
                objConfigFile.FileRev = CType(pbConfigFile.Properties("FileRev").Value, Integer)
                objConfigFile.FileBuild = CType(pbConfigFile.Properties("FileBuild").Value, Integer)
                objConfigFile.FileIgnore = CType(pbConfigFile.Properties("FileIgnore").Value, Boolean)
                objConfigFile.Release = CType(pbConfigFile.Properties("Release").Value, Integer)

            End If
        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' A failed cast stops the copying at that field. Fields earlier in the list have
            ' already been updated.
            Succeeded = False
        End Try
        Return Succeeded
    End Function

    ''' <summary>
    ''' Builds the editable layout with one spec per field, each keyed by the field's name. The
    ''' title, category and description come from the Properties entry with the same name, so every
    ''' name used here must also be registered in LoadProperties. The new bag is assigned to the
    ''' ByRef argument and also returned.
    ''' </summary>
    Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Try
            pbBag = New beldaVan.Core.Support.PropertyBag
            Dim pbProp As beldaVan.Core.Support.PropertySpec
            ' The key spec is the only one marked read-only in this layout, so the ID can be seen
            ' but not edited.
            pbProp = New beldaVan.Core.Support.PropertySpec("IDConfigFile", Properties("IDConfigFile").Title, GetType(System.Int32), Properties("IDConfigFile").Category, Properties("IDConfigFile").Description)
            pbProp.IsReadOnly = True
            ' DisplayProperty is stored even when it is Nothing, in which case no display property
            ' is set.
            pbBag.DisplayProperty = DisplayProperty
            ' If the caller names no default property, the key is used. For example, passing
            ' Nothing selects "IDConfigFile".
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDConfigFile"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If

            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("ConfigID", Properties("ConfigID").Title, GetType(System.Int32), Properties("ConfigID").Category, Properties("ConfigID").Description)
            pbBag.Properties.Add(pbProp)

            ' Text fields use PropertyTextSpec with two extra arguments, an empty string and a
            ' number that is different for each field. Numeric, date and Boolean fields use a
            ' plain PropertySpec typed to match the field.
            pbProp = New beldaVan.Core.Support.PropertyTextSpec("FileTitle", Properties("FileTitle").Title, GetType(System.String), Properties("FileTitle").Category, Properties("FileTitle").Description, "", 150)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertyTextSpec("FileName", Properties("FileName").Title, GetType(System.String), Properties("FileName").Category, Properties("FileName").Description, "", 256)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("FileSize", Properties("FileSize").Title, GetType(System.Int32), Properties("FileSize").Category, Properties("FileSize").Description)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("FileDate", Properties("FileDate").Title, GetType(DateTime), Properties("FileDate").Category, Properties("FileDate").Description)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("FileMajor", Properties("FileMajor").Title, GetType(System.Int32), Properties("FileMajor").Category, Properties("FileMajor").Description)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("FileMinor", Properties("FileMinor").Title, GetType(System.Int32), Properties("FileMinor").Category, Properties("FileMinor").Description)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertyTextSpec("Description", Properties("Description").Title, GetType(System.String), Properties("Description").Category, Properties("Description").Description, "", 400)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertyTextSpec("FilePath", Properties("FilePath").Title, GetType(System.String), Properties("FilePath").Category, Properties("FilePath").Description, "", 1000)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("FileStatus", Properties("FileStatus").Title, GetType(System.Int32), Properties("FileStatus").Category, Properties("FileStatus").Description)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertyTextSpec("FileMD5", Properties("FileMD5").Title, GetType(System.String), Properties("FileMD5").Category, Properties("FileMD5").Description, "", 200)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("ConfigFileID", Properties("ConfigFileID").Title, GetType(System.Int32), Properties("ConfigFileID").Category, Properties("ConfigFileID").Description)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("FileRev", Properties("FileRev").Title, GetType(System.Int32), Properties("FileRev").Category, Properties("FileRev").Description)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("FileBuild", Properties("FileBuild").Title, GetType(System.Int32), Properties("FileBuild").Category, Properties("FileBuild").Description)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("FileIgnore", Properties("FileIgnore").Title, GetType(System.Boolean), Properties("FileIgnore").Category, Properties("FileIgnore").Description)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(pbProp)

        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' On any failure the ByRef bag is cleared as well as the return value, so the caller's
            ' variable never holds a half-built layout.
            pbBag = Nothing
        End Try
        Return pbBag
    End Function

    ''' <summary>
    ''' Has the same field order and key handling as CreatePropertyBag. The differences are that
    ''' text fields use PropertyRoleSpec with a True flag instead of PropertyTextSpec, and that the
    ''' whole bag gets the IsReadOnly value the caller passes.
    ''' </summary>
    Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Try
            pbBag = New beldaVan.Core.Support.PropertyBag
            Dim pbProp As beldaVan.Core.Support.PropertySpec
            pbProp = New beldaVan.Core.Support.PropertySpec("IDConfigFile", Properties("IDConfigFile").Title, GetType(System.Int32), Properties("IDConfigFile").Category, Properties("IDConfigFile").Description)
            ' The key spec is read-only here as well, whatever IsReadOnly is passed for the bag as
            ' a whole.
            pbProp.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDConfigFile"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If

            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("ConfigID", Properties("ConfigID").Title, GetType(System.Int32), Properties("ConfigID").Category, Properties("ConfigID").Description)
            pbBag.Properties.Add(pbProp)

            ' FileTitle, FileName, Description, FilePath and FileMD5 all use role specs here. The
            ' other thirteen fields keep plain specs, as in the editable layout.
            pbProp = New beldaVan.Core.Support.PropertyRoleSpec("FileTitle", Properties("FileTitle").Title, GetType(System.String), Properties("FileTitle").Category, Properties("FileTitle").Description, True)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertyRoleSpec("FileName", Properties("FileName").Title, GetType(System.String), Properties("FileName").Category, Properties("FileName").Description, True)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("FileSize", Properties("FileSize").Title, GetType(System.Int32), Properties("FileSize").Category, Properties("FileSize").Description)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("FileDate", Properties("FileDate").Title, GetType(DateTime), Properties("FileDate").Category, Properties("FileDate").Description)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("FileMajor", Properties("FileMajor").Title, GetType(System.Int32), Properties("FileMajor").Category, Properties("FileMajor").Description)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("FileMinor", Properties("FileMinor").Title, GetType(System.Int32), Properties("FileMinor").Category, Properties("FileMinor").Description)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertyRoleSpec("Description", Properties("Description").Title, GetType(System.String), Properties("Description").Category, Properties("Description").Description, True)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertyRoleSpec("FilePath", Properties("FilePath").Title, GetType(System.String), Properties("FilePath").Category, Properties("FilePath").Description, True)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("FileStatus", Properties("FileStatus").Title, GetType(System.Int32), Properties("FileStatus").Category, Properties("FileStatus").Description)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertyRoleSpec("FileMD5", Properties("FileMD5").Title, GetType(System.String), Properties("FileMD5").Category, Properties("FileMD5").Description, True)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("ConfigFileID", Properties("ConfigFileID").Title, GetType(System.Int32), Properties("ConfigFileID").Category, Properties("ConfigFileID").Description)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("FileRev", Properties("FileRev").Title, GetType(System.Int32), Properties("FileRev").Category, Properties("FileRev").Description)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("FileBuild", Properties("FileBuild").Title, GetType(System.Int32), Properties("FileBuild").Category, Properties("FileBuild").Description)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("FileIgnore", Properties("FileIgnore").Title, GetType(System.Boolean), Properties("FileIgnore").Category, Properties("FileIgnore").Description)
            pbBag.Properties.Add(pbProp)

            pbProp = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(pbProp)

            ' Bag-level read-only is applied last, after every spec has been added. A failure
            ' earlier in the method leaves pbBag as Nothing instead.
            pbBag.IsReadOnly = IsReadOnly
        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' This matches CreatePropertyBag: the caller's variable is cleared along with the
            ' return value.
            pbBag = Nothing
        End Try
        Return pbBag
    End Function


#End Region

#Region "LoadProperties"
    ''' <summary>
    ''' Registers one PropertyDefinition per field, using the field's name as the key.
    ''' CreatePropertyBag and CreatePreviewBag read each spec's Title, Category and Description from
    ''' these entries, so the keys must match the names used there exactly.
    ''' </summary>
    Protected Overrides Sub LoadProperties()
        Properties.Add("IDConfigFile", New beldaVan.Core.Support.PropertyDefinition("IDConfigFile"))
        Properties.Add("ConfigID", New beldaVan.Core.Support.PropertyDefinition("ConfigID"))
        Properties.Add("FileTitle", New beldaVan.Core.Support.PropertyDefinition("FileTitle"))
        Properties.Add("FileName", New beldaVan.Core.Support.PropertyDefinition("FileName"))
        Properties.Add("FileSize", New beldaVan.Core.Support.PropertyDefinition("FileSize"))
        Properties.Add("FileDate", New beldaVan.Core.Support.PropertyDefinition("FileDate"))
        Properties.Add("FileMajor", New beldaVan.Core.Support.PropertyDefinition("FileMajor"))
        Properties.Add("FileMinor", New beldaVan.Core.Support.PropertyDefinition("FileMinor"))
        Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
        Properties.Add("Description", New beldaVan.Core.Support.PropertyDefinition("Description"))
        Properties.Add("FilePath", New beldaVan.Core.Support.PropertyDefinition("FilePath"))
        Properties.Add("FileStatus", New beldaVan.Core.Support.PropertyDefinition("FileStatus"))
        Properties.Add("FileMD5", New beldaVan.Core.Support.PropertyDefinition("FileMD5"))
        Properties.Add("ConfigFileID", New beldaVan.Core.Support.PropertyDefinition("ConfigFileID"))
        Properties.Add("FileRev", New beldaVan.Core.Support.PropertyDefinition("FileRev"))
        Properties.Add("FileBuild", New beldaVan.Core.Support.PropertyDefinition("FileBuild"))
        Properties.Add("FileIgnore", New beldaVan.Core.Support.PropertyDefinition("FileIgnore"))
        Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))

    End Sub
#End Region

#Region " IConvertible "

    Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
        ' Reporting Object tells Convert that this type does not map to any primitive type code.
        Return TypeCode.Object
    End Function

    ''' <summary>
    ''' True only for a positive key. The default ID of 0 and any negative ID give False.
    ''' </summary>
    Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
        Return (If(Me._IDConfigFile > 0, True, False))
    End Function

    Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
        ' Convert.ToByte throws OverflowException outside 0 to 255. For example, an ID of 300
        ' throws.
        Return (Convert.ToByte(Me._IDConfigFile))
    End Function

    Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
        ' The ID is read as a UTF-16 code unit. Negative IDs and IDs above 65535 throw
        ' OverflowException.
        Return (Convert.ToChar(Me._IDConfigFile))
    End Function

    Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
        ' This is the only conversion not based on the key. It returns the LastUpdated timestamp
        ' and ignores the provider.
        Return (Me._LastUpdated)
    End Function

    Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
        ' Widening from Integer, so every ID converts exactly.
        Return (Convert.ToDecimal(Me._IDConfigFile))
    End Function

    Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
        ' Double holds every Integer value exactly, so no rounding occurs.
        Return (Convert.ToDouble(Me._IDConfigFile))
    End Function

    Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
        ' The valid range is -32768 to 32767. For example, an ID of 40000 throws
        ' OverflowException.
        Return (Convert.ToInt16(Me._IDConfigFile))
    End Function

    Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
        ' Returns the key unchanged, with no conversion and no possible overflow.
        Return (Me._IDConfigFile)
    End Function

    Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
        ' Widening, so the conversion always succeeds.
        Return (Convert.ToInt64(Me._IDConfigFile))
    End Function

    Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
        ' The valid range is -128 to 127. For example, an ID of 200 throws OverflowException.
        Return (Convert.ToSByte(Me._IDConfigFile))
    End Function

    Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
        ' Single represents integers exactly only up to 16,777,216 in magnitude. Larger IDs may
        ' round to a nearby value.
        Return (Convert.ToSingle(Me._IDConfigFile))
    End Function

    Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
        ' The provider is ignored, and the text matches the parameterless ToString. For example,
        ' ID 42 gives "42".
        Return (Convert.ToString(Me._IDConfigFile))
    End Function

    Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
        ' The key is passed to Convert.ChangeType, and the provider is not forwarded. For example,
        ' asking for String gives "42", while a target type Integer cannot convert to throws
        ' InvalidCastException.
        Return (Convert.ChangeType(Me._IDConfigFile, conversionType))
    End Function

    Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UInt16 Implements System.IConvertible.ToUInt16
        ' The valid range is 0 to 65535, so negative IDs and IDs above 65535 throw
        ' OverflowException.
        Return (Convert.ToUInt16(Me._IDConfigFile))
    End Function

    Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInt32 Implements System.IConvertible.ToUInt32
        ' Negative IDs throw OverflowException. Every non-negative Integer fits.
        Return (Convert.ToUInt32(Me._IDConfigFile))
    End Function

    Public Function ToUInt64(ByVal provider As System.IFormatProvider) As UInt64 Implements System.IConvertible.ToUInt64
        ' Negative IDs throw OverflowException. Every non-negative Integer fits.
        Return (Convert.ToUInt64(Me._IDConfigFile))
    End Function


#End Region

#Region "Fields"

    ''' <summary>
    ''' Stays 0 until it is assigned. At that value, ToBoolean returns False and ToString returns
    ''' "0".
    ''' </summary>
    Private _IDConfigFile As Integer = 0
    Private _ConfigID As Integer = 0
    ''' <summary>
    ''' The text fields start as "" rather than Nothing, so the getters on a new record return empty
    ''' strings.
    ''' </summary>
    Private _FileTitle As String = ""
    Private _FileName As String = ""
    Private _FileSize As Integer = 0
    ''' <summary>
    ''' A fixed default that a new record keeps until FileDate is assigned or loaded.
    ''' </summary>
    Private _FileDate As DateTime = #1/1/1970#
    Private _FileMajor As Integer = 0
    Private _FileMinor As Integer = 0
    ''' <summary>
    ''' Evaluated separately for each instance as the object is constructed, using local time. The
    ''' full constructor, Fill and the loaders then overwrite it.
    ''' </summary>
    Private _LastUpdated As DateTime = Now()
    Private _Description As String = ""
    Private _FilePath As String = ""
    Private _FileStatus As Integer = 0
    Private _FileMD5 As String = ""
    Private _ConfigFileID As Integer = 0
    Private _FileRev As Integer = 0
    Private _FileBuild As Integer = 0
    ''' <summary>
    ''' Has no initializer, so it starts with the Boolean default of False.
    ''' </summary>
    Private _FileIgnore As Boolean
    Private _Release As Integer = 0
#End Region
End Class

#End Region

End Namespace
