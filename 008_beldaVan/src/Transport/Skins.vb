' Holds one skin record (id, creator, dates, title, description, CSS path, image file and five
' color strings) and converts it to and from ADO.NET DataSets, PropertyBag editors and
' IConvertible values. CreateDataset builds the single "Skins" table that ToDataSet fills and
' FromDataSet reads. CreatePropertyBag or CreatePreviewBag builds the specs that the
' ToPropertyBag, ToPreviewBag and ToPreviewBags methods then seed with values. Those specs take
' their titles and categories from the entries LoadProperties registers, so the sixteen field
' names must match in every method. Public setters raise PropertyChange and mark the record dirty;
' constructors, Fill and the load methods write fields directly.
#Region " Imports "

Imports System
Imports System.Xml.Serialization
Imports beldaVan.Cache
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement

#End Region

Namespace Transport
#Region " beldaVan.Transport.Skins - Auto Generation Class "

    ''' <summary>
    ''' Serializable and written to XML under the root "Skins". Each public property becomes an XML
    ''' attribute of the same name, and the overridden ID is ignored, so the id appears only once,
    ''' as IDSkins.
    ''' </summary>
    <Serializable()> _
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1020:AvoidNamespacesWithFewTypes")> _
    <System.Xml.Serialization.XmlRootAttribute("Skins")> Public Class Skins
        Inherits Base
        Implements IConvertible

        ''' <summary>
        ''' Record identity. Equals, both ToString forms, ToBoolean and every numeric IConvertible
        ''' conversion read only this field.
        ''' </summary>
        Private _IDSkins As Integer
        Private _CreatedByUsersID As Integer
        ''' <summary>
        ''' Defaults to 1 January 1970 in the two empty constructors and goes unchanged into the
        ''' DataSet DateTime column.
        ''' </summary>
        Private _CreatedDate As Date
        Private _Title As String
        Private _Description As String
        Private _BackgroundColor As String
        Private _PortalID As Integer
        Private _CssPath As String
        Private _Release As Integer
        ''' <summary>
        ''' Set to the local clock (Now) by the empty constructors. ToDateTime returns it, which
        ''' makes it the one conversion that does not use the id.
        ''' </summary>
        Private _LastUpdated As Date
        Private _TextColor As String
        Private _NeutralColor As String
        Private _ShadeColor As String
        Private _BorderColor As String
        Private _SelectColor As String
        ''' <summary>
        ''' The lower-case-led spelling is kept as is because the same string serves as DataSet
        ''' column, XML attribute, bag property name and Properties key.
        ''' </summary>
        Private _imgFile As String
        ''' <summary>
        ''' Marks the record valid without inspecting any field. Every constructor, Fill and each
        ''' accepted setter change therefore ends with _Valid True.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub

        ''' <summary>
        ''' Creates an empty record with id 0, empty strings and fixed dates. No Cache is assigned,
        ''' and FromDataSet creates its array items the same way.
        ''' </summary>
        Public Sub New()
            MyBase.New("Skins")
            _IDSkins = 0
            _CreatedByUsersID = 0
            _CreatedDate = #1/1/1970#
            _Title = ""
            _Description = ""
            _BackgroundColor = ""
            _PortalID = 0
            _CssPath = ""
            _Release = 0
            ' Uses local time at construction. Two empty instances made at different moments
            ' differ in LastUpdated but still compare equal, because both have id 0.
            _LastUpdated = Now
            _TextColor = ""
            _NeutralColor = ""
            _ShadeColor = ""
            _BorderColor = ""
            _SelectColor = ""
            _imgFile = ""

            Validate()
        End Sub

        ''' <summary>
        ''' Applies the same defaults as the empty constructor and also stores the given cache
        ''' manager, the only difference between the two. The argument is only read and stored, so
        ''' the caller's variable is not reassigned.
        ''' </summary>
        Public Sub New(ByRef aCache As CacheManager)
            MyBase.New("Skins")
            _IDSkins = 0
            _CreatedByUsersID = 0
            _CreatedDate = #1/1/1970#
            _Title = ""
            _Description = ""
            _BackgroundColor = ""
            _PortalID = 0
            _CssPath = ""
            _Release = 0
            _LastUpdated = Now
            _TextColor = ""
            _NeutralColor = ""
            _ShadeColor = ""
            _BorderColor = ""
            _SelectColor = ""
            _imgFile = ""
            Me.Cache = aCache

            Validate()
        End Sub

        ''' <summary>
        ''' Builds a record from all sixteen values in column order. Fields are written directly, so
        ''' no PropertyChange is raised and _IsDirty is not touched.
        ''' </summary>
        Public Sub New(ByVal IDSkins As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal Description As String, ByVal BackgroundColor As String, ByVal PortalID As Integer, ByVal CssPath As String, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal TextColor As String, ByVal NeutralColor As String, ByVal ShadeColor As String, ByVal BorderColor As String, ByVal SelectColor As String, ByVal imgFile As String)
            MyBase.New("Skins")
            _IDSkins = IDSkins
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _Title = Title
            _Description = Description
            _BackgroundColor = BackgroundColor
            _PortalID = PortalID
            _CssPath = CssPath
            _Release = Release
            _LastUpdated = LastUpdated
            _TextColor = TextColor
            _NeutralColor = NeutralColor
            _ShadeColor = ShadeColor
            _BorderColor = BorderColor
            _SelectColor = SelectColor
            _imgFile = imgFile

            Validate()

        End Sub

        ''' <summary>
        ''' Overwrites every field of an existing instance, in the same argument order as the full
        ''' constructor, again bypassing PropertyChange and _IsDirty. FromDataSet calls it for each
        ''' array item and passes row cells that VB converts implicitly to each parameter type.
        ''' </summary>
        Public Sub Fill(ByVal IDSkins As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal Description As String, ByVal BackgroundColor As String, ByVal PortalID As Integer, ByVal CssPath As String, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal TextColor As String, ByVal NeutralColor As String, ByVal ShadeColor As String, ByVal BorderColor As String, ByVal SelectColor As String, ByVal imgFile As String)
            _IDSkins = IDSkins
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _Title = Title
            _Description = Description
            _BackgroundColor = BackgroundColor
            _PortalID = PortalID
            _CssPath = CssPath
            _Release = Release
            _LastUpdated = LastUpdated
            _TextColor = TextColor
            _NeutralColor = NeutralColor
            _ShadeColor = ShadeColor
            _BorderColor = BorderColor
            _SelectColor = SelectColor
            _imgFile = imgFile

            Validate()

        End Sub

        ''' <summary>
        ''' Returns the id as text; for example, id 42 gives "42", also through an Object reference.
        ''' </summary>
        Overloads Overrides Function ToString() As String

            Return _IDSkins.ToString

        End Function

        ''' <summary>
        ''' Returns True only when obj has exactly this runtime type and the same id. A derived-type
        ''' instance never matches, and two unsaved records that both still have id 0 compare equal
        ''' whatever their titles.
        ''' </summary>
        Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then
                Return False
            End If
            Return CType(obj, Skins).IDSkins = IDSkins
        End Function

#Region " Public Properties "

        ''' <summary>
        ''' Base-class identity property backed by the same field as IDSkins. XmlIgnore limits the
        ''' XML output to the single IDSkins attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> <System.ComponentModel.Browsable(False)> Overrides Property ID() As Integer
            Get
                Return _IDSkins
            End Get
            Set(ByVal Value As Integer)
                ' Assigning the current value does nothing: no event is raised, the dirty flag
                ' stays as it is and Validate does not run.
                If Not Value = _IDSkins Then
                    Dim Cancel As Boolean
                    ' Reports the change under the name "IDSkins", passing the new value and the
                    ' still-unchanged old value. The assignment is skipped when Cancel comes back
                    ' True.
                    PropertyChange(Me, "IDSkins", Value, _IDSkins, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _IDSkins = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Public form of the id. Its setter delegates to ID, so both paths share one change event
        ''' and the same dirty handling.
        ''' </summary>
        <System.ComponentModel.Description("The unique id assigned to the record")> <System.Xml.Serialization.XmlAttributeAttribute("IDSkins")> Property IDSkins() As Integer
            Get
                Return _IDSkins
            End Get
            Set(ByVal Value As Integer)
                ID = Value
            End Set
        End Property

        ''' <summary>
        ''' Every property below follows the same pattern. An unchanged value is ignored; otherwise
        ''' PropertyChange receives the new and old values and, unless it cancels, the field is set,
        ''' _IsDirty becomes True and Validate runs.
        ''' </summary>
        <System.ComponentModel.Description("")> <System.Xml.Serialization.XmlAttributeAttribute("CreatedByUsersID")> Property CreatedByUsersID() As Integer
            Get
                Return _CreatedByUsersID
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _CreatedByUsersID Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _CreatedByUsersID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Date equality compares the exact value, so setting the same date and time again raises
        ''' nothing.
        ''' </summary>
        <System.ComponentModel.Description("")> <System.Xml.Serialization.XmlAttributeAttribute("CreatedDate")> Property CreatedDate() As Date
            Get
                Return _CreatedDate
            End Get
            Set(ByVal Value As Date)
                If Not Value = _CreatedDate Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "CreatedDate", Value, _CreatedDate, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _CreatedDate = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' VB's string = treats Nothing and "" as equal. Assigning Nothing while Title is "" is
        ''' therefore ignored, and the field keeps "".
        ''' </summary>
        <System.ComponentModel.Description("")> <System.Xml.Serialization.XmlAttributeAttribute("Title")> Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                If Not Value = _Title Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "Title", Value, _Title, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _Title = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The value is stored as given with no length check, although CreatePropertyBag passes
        ''' 2000 alongside this field.
        ''' </summary>
        <System.ComponentModel.Description("")> <System.Xml.Serialization.XmlAttributeAttribute("Description")> Property Description() As String
            Get
                Return _Description
            End Get
            Set(ByVal Value As String)
                If Not Value = _Description Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "Description", Value, _Description, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _Description = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Color strings are plain text with no format check. The edit specs pass 6 for this field
        ''' and for each of the other color fields.
        ''' </summary>
        <System.ComponentModel.Description("")> <System.Xml.Serialization.XmlAttributeAttribute("BackgroundColor")> Property BackgroundColor() As String
            Get
                Return _BackgroundColor
            End Get
            Set(ByVal Value As String)
                If Not Value = _BackgroundColor Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "BackgroundColor", Value, _BackgroundColor, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _BackgroundColor = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' When FromPropertyBag sets this property, it reads the bag through RawValue.ToInt32
        ''' rather than Value.
        ''' </summary>
        <System.ComponentModel.Description("")> <System.Xml.Serialization.XmlAttributeAttribute("PortalID")> Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _PortalID Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "PortalID", Value, _PortalID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _PortalID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The path string is stored verbatim; its edit spec pairs it with 250.
        ''' </summary>
        <System.ComponentModel.Description("")> <System.Xml.Serialization.XmlAttributeAttribute("CssPath")> Property CssPath() As String
            Get
                Return _CssPath
            End Get
            Set(ByVal Value As String)
                If Not Value = _CssPath Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "CssPath", Value, _CssPath, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _CssPath = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Integer with no range check. LoadProperties labels it "Status" for the bag.
        ''' </summary>
        <System.ComponentModel.Description("")> <System.Xml.Serialization.XmlAttributeAttribute("Release")> Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _Release Then
                    Dim Cancel As Boolean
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
        ''' No setter here refreshes it. It changes only through an explicit assignment, a
        ''' constructor, Fill or one of the load methods.
        ''' </summary>
        <System.ComponentModel.Description("The last time the record was updated")> <System.Xml.Serialization.XmlAttributeAttribute("LastUpdated")> Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
                If Not Value = _LastUpdated Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "LastUpdated", Value, _LastUpdated, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description("")> <System.Xml.Serialization.XmlAttributeAttribute("TextColor")> Property TextColor() As String
            Get
                Return _TextColor
            End Get
            Set(ByVal Value As String)
                If Not Value = _TextColor Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "TextColor", Value, _TextColor, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _TextColor = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' NeutralColor, ShadeColor, BorderColor and SelectColor repeat the TextColor pattern. Each
        ''' raises PropertyChange under its own property name.
        ''' </summary>
        <System.ComponentModel.Description("")> <System.Xml.Serialization.XmlAttributeAttribute("NeutralColor")> Property NeutralColor() As String
            Get
                Return _NeutralColor
            End Get
            Set(ByVal Value As String)
                If Not Value = _NeutralColor Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "NeutralColor", Value, _NeutralColor, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _NeutralColor = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description("")> <System.Xml.Serialization.XmlAttributeAttribute("ShadeColor")> Property ShadeColor() As String
            Get
                Return _ShadeColor
            End Get
            Set(ByVal Value As String)
                If Not Value = _ShadeColor Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "ShadeColor", Value, _ShadeColor, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _ShadeColor = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description("")> <System.Xml.Serialization.XmlAttributeAttribute("BorderColor")> Property BorderColor() As String
            Get
                Return _BorderColor
            End Get
            Set(ByVal Value As String)
                If Not Value = _BorderColor Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "BorderColor", Value, _BorderColor, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _BorderColor = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description("")> <System.Xml.Serialization.XmlAttributeAttribute("SelectColor")> Property SelectColor() As String
            Get
                Return _SelectColor
            End Get
            Set(ByVal Value As String)
                If Not Value = _SelectColor Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "SelectColor", Value, _SelectColor, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _SelectColor = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' ToDataSet, the bag methods and LoadProperties all use the string key "imgFile". Renaming
        ''' this property means renaming every one of those keys too.
        ''' </summary>
        <System.ComponentModel.Description("")> <System.Xml.Serialization.XmlAttributeAttribute("imgFile")> Property imgFile() As String
            Get
                Return _imgFile
            End Get
            Set(ByVal Value As String)
                If Not Value = _imgFile Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "imgFile", Value, _imgFile, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _imgFile = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

#End Region

#Region " Dataset Methods "

        ''' <summary>
        ''' Returns a new one-table DataSet. Without an array it holds one row from this instance's
        ''' fields; with an array it holds one row per element, read through public properties. An
        ''' empty array gives a table with no rows. Nothing comes back when CreateDataset fails or
        ''' an exception is caught.
        ''' </summary>
        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1007:UseGenericsWhereAppropriate")> Overloads Function ToDataSet(Optional ByRef objSkins As Skins() = Nothing) As DataSet
            Dim objSkinsItem As Skins
            Try
                Dim dsSkins As DataSet
                If Me.CreateDataset(dsSkins) Then
                    Dim drSkins As DataRow
                    If objSkins Is Nothing Then
                        drSkins = dsSkins.Tables("Skins").NewRow
                        drSkins("IDSkins") = _IDSkins
                        drSkins("CreatedByUsersID") = _CreatedByUsersID
                        drSkins("CreatedDate") = _CreatedDate
                        drSkins("Title") = _Title
                        drSkins("Description") = _Description
                        drSkins("BackgroundColor") = _BackgroundColor
                        drSkins("PortalID") = _PortalID
                        drSkins("CssPath") = _CssPath
                        drSkins("Release") = _Release
                        drSkins("LastUpdated") = _LastUpdated
                        drSkins("TextColor") = _TextColor
                        drSkins("NeutralColor") = _NeutralColor
                        drSkins("ShadeColor") = _ShadeColor
                        drSkins("BorderColor") = _BorderColor
                        drSkins("SelectColor") = _SelectColor
                        drSkins("imgFile") = _imgFile
                        dsSkins.Tables("Skins").Rows.Add(drSkins)
                    Else
                        ' IDSkins is the table's primary key, so duplicate ids make Rows.Add
                        ' throw. For example, two unsaved elements that both have id 0 fail on the
                        ' second add, and the error goes to the Catch. A Nothing element also
                        ' fails here.
                        For Each objSkinsItem In objSkins
                            drSkins = dsSkins.Tables("Skins").NewRow
                            ' Reads ID, which returns the same field as IDSkins.
                            drSkins("IDSkins") = objSkinsItem.ID
                            drSkins("CreatedByUsersID") = objSkinsItem.CreatedByUsersID
                            drSkins("CreatedDate") = objSkinsItem.CreatedDate
                            drSkins("Title") = objSkinsItem.Title
                            drSkins("Description") = objSkinsItem.Description
                            drSkins("BackgroundColor") = objSkinsItem.BackgroundColor
                            drSkins("PortalID") = objSkinsItem.PortalID
                            drSkins("CssPath") = objSkinsItem.CssPath
                            drSkins("Release") = objSkinsItem.Release
                            drSkins("LastUpdated") = objSkinsItem.LastUpdated
                            drSkins("TextColor") = objSkinsItem.TextColor
                            drSkins("NeutralColor") = objSkinsItem.NeutralColor
                            drSkins("ShadeColor") = objSkinsItem.ShadeColor
                            drSkins("BorderColor") = objSkinsItem.BorderColor
                            drSkins("SelectColor") = objSkinsItem.SelectColor
                            drSkins("imgFile") = objSkinsItem.imgFile
                            dsSkins.Tables("Skins").Rows.Add(drSkins)
                        Next
                    End If
                    ' Each row holds copies of the values at the time of the call, so later edits
                    ' to the record do not change the DataSet.
                    Return dsSkins
                End If
                ' Reached only when CreateDataset reports failure, after it has already handled
                ' its own error.
                Return Nothing
            Catch ex As Exception
                ' ThrowErrors chooses between passing the exception to RaiseError and publishing
                ' it through the Exception Management block. If that call returns, execution falls
                ' through to Return Nothing. Every other method in this class handles exceptions
                ' the same way.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Loads from the table at TableIndex (default 0). Without an array it copies only the
        ''' first row into this instance's fields; with an array argument it replaces the caller's
        ''' array with one new Skins per row. Returns False for a null DataSet, an empty table or
        ''' any caught exception.
        ''' </summary>
        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1007:UseGenericsWhereAppropriate")> Overloads Function FromDataSet(ByRef dsSkins As DataSet, Optional ByRef objSkins As Skins() = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            If dsSkins Is Nothing Then
                Return False
            End If
            Dim blnSuccess As Boolean = True
            Dim drSkins As DataRowView
            Try
                ' With no sort set, the DataView keeps the table's row order, so "first row" means
                ' the first row as stored. A TableIndex past the last table throws and is handled
                ' in the Catch.
                Dim dvSkins As New DataView(dsSkins.Tables(TableIndex))
                If dvSkins.Count > 0 Then
                    Dim i As Integer = 0
                    If objSkins Is Nothing Then
                        ' Fields are assigned directly, so no PropertyChange fires, _IsDirty keeps
                        ' its old value and Validate is not called. A DBNull or unconvertible cell
                        ' stops the copy part-way, and the fields assigned before it stay
                        ' overwritten.
                        drSkins = dvSkins.Item(0)
                        _IDSkins = drSkins("IDSkins")
                        _CreatedByUsersID = drSkins("CreatedByUsersID")
                        _CreatedDate = drSkins("CreatedDate")
                        _Title = drSkins("Title")
                        _Description = drSkins("Description")
                        _BackgroundColor = drSkins("BackgroundColor")
                        _PortalID = drSkins("PortalID")
                        _CssPath = drSkins("CssPath")
                        _Release = drSkins("Release")
                        _LastUpdated = drSkins("LastUpdated")
                        _TextColor = drSkins("TextColor")
                        _NeutralColor = drSkins("NeutralColor")
                        _ShadeColor = drSkins("ShadeColor")
                        _BorderColor = drSkins("BorderColor")
                        _SelectColor = drSkins("SelectColor")
                        _imgFile = drSkins("imgFile")

                    Else
                        ' Passing any array, even an empty one, selects this branch. ReDim
                        ' discards the old contents and sizes the array to the row count; for
                        ' example, 3 rows give indexes 0 to 2.
                        ReDim objSkins(dvSkins.Count - 1)
                        For Each drSkins In dvSkins
                            ' Items come from the empty constructor, so they carry no Cache. Fill
                            ' then overwrites every default. If a row's cells fail to convert,
                            ' that row's item keeps its defaults and later slots stay Nothing.
                            objSkins(i) = New Skins
                            objSkins(i).Fill(drSkins("IDSkins"), drSkins("CreatedByUsersID"), drSkins("CreatedDate"), drSkins("Title"), drSkins("Description"), drSkins("BackgroundColor"), drSkins("PortalID"), drSkins("CssPath"), drSkins("Release"), drSkins("LastUpdated"), drSkins("TextColor"), drSkins("NeutralColor"), drSkins("ShadeColor"), drSkins("BorderColor"), drSkins("SelectColor"), drSkins("imgFile"))
                            i += 1
                        Next
                    End If
                Else
                    ' An empty table clears the caller's array reference and returns False, so "no
                    ' rows" is reported as a failure rather than a successful load.
                    objSkins = Nothing
                    blnSuccess = False
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                blnSuccess = False
            End Try
            Return blnSuccess
        End Function

        ''' <summary>
        ''' Builds a new DataSet with one table, "Skins", whose sixteen columns match the fields in
        ''' name, order and type. ToDataSet depends on these exact names. Returns False when any
        ''' step throws.
        ''' </summary>
        Function CreateDataset(ByRef dsSkins As DataSet) As Boolean
            Dim blnSuccess As Boolean = True
            Try
                ' The new DataSet is assigned to the caller's variable before any columns are
                ' added. A failure after this point therefore leaves the caller holding a partly
                ' built set.
                dsSkins = New DataSet
                Dim tblSkins As DataTable = dsSkins.Tables.Add("Skins")
                ' The column is kept in a variable so it can become the primary key at the end,
                ' which forces IDSkins values to be unique within the table.
                Dim colSkins As DataColumn = tblSkins.Columns.Add("IDSkins", System.Type.GetType("System.Int32"))
                tblSkins.Columns.Add("CreatedByUsersID", System.Type.GetType("System.Int32"))
                tblSkins.Columns.Add("CreatedDate", System.Type.GetType("System.DateTime"))
                tblSkins.Columns.Add("Title", System.Type.GetType("System.String"))
                tblSkins.Columns.Add("Description", System.Type.GetType("System.String"))
                tblSkins.Columns.Add("BackgroundColor", System.Type.GetType("System.String"))
                tblSkins.Columns.Add("PortalID", System.Type.GetType("System.Int32"))
                tblSkins.Columns.Add("CssPath", System.Type.GetType("System.String"))
                tblSkins.Columns.Add("Release", System.Type.GetType("System.Int32"))
                tblSkins.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
                tblSkins.Columns.Add("TextColor", System.Type.GetType("System.String"))
                tblSkins.Columns.Add("NeutralColor", System.Type.GetType("System.String"))
                tblSkins.Columns.Add("ShadeColor", System.Type.GetType("System.String"))
                tblSkins.Columns.Add("BorderColor", System.Type.GetType("System.String"))
                tblSkins.Columns.Add("SelectColor", System.Type.GetType("System.String"))
                tblSkins.Columns.Add("imgFile", System.Type.GetType("System.String"))
                tblSkins.PrimaryKey = New DataColumn() {colSkins}
            Catch ex As Exception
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

#Region " PropertyBag Methods "

        ''' <summary>
        ''' Builds an edit bag with CreatePropertyBag and seeds each spec through InitializeValues,
        ''' from this instance or from objSkins when one is supplied. DefaultProperty and
        ''' DisplayProperty are passed straight through. Returns Nothing if the specs cannot be
        ''' built or seeding throws.
        ''' </summary>
        Overloads Function ToPropertyBag(Optional ByRef objSkins As Skins = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                Dim pbSkins As PropertyBag
                ' CreatePropertyBag both assigns pbSkins and returns it. When it fails it clears
                ' the bag, so this Nothing test catches that failure.
                If CreatePropertyBag(pbSkins, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                If objSkins Is Nothing Then
                    pbSkins.Properties("IDSkins").InitializeValues(_IDSkins)
                    pbSkins.Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                    pbSkins.Properties("CreatedDate").InitializeValues(_CreatedDate)
                    pbSkins.Properties("Title").InitializeValues(_Title)
                    pbSkins.Properties("Description").InitializeValues(_Description)
                    pbSkins.Properties("BackgroundColor").InitializeValues(_BackgroundColor)
                    pbSkins.Properties("PortalID").InitializeValues(_PortalID)
                    pbSkins.Properties("CssPath").InitializeValues(_CssPath)
                    pbSkins.Properties("Release").InitializeValues(_Release)
                    pbSkins.Properties("LastUpdated").InitializeValues(_LastUpdated)
                    pbSkins.Properties("TextColor").InitializeValues(_TextColor)
                    pbSkins.Properties("NeutralColor").InitializeValues(_NeutralColor)
                    pbSkins.Properties("ShadeColor").InitializeValues(_ShadeColor)
                    pbSkins.Properties("BorderColor").InitializeValues(_BorderColor)
                    pbSkins.Properties("SelectColor").InitializeValues(_SelectColor)
                    pbSkins.Properties("imgFile").InitializeValues(_imgFile)
                Else
                    ' Reads objSkins through its public getters; this instance is not modified.
                    pbSkins.Properties("IDSkins").InitializeValues(objSkins.IDSkins)
                    pbSkins.Properties("CreatedByUsersID").InitializeValues(objSkins.CreatedByUsersID)
                    pbSkins.Properties("CreatedDate").InitializeValues(objSkins.CreatedDate)
                    pbSkins.Properties("Title").InitializeValues(objSkins.Title)
                    pbSkins.Properties("Description").InitializeValues(objSkins.Description)
                    pbSkins.Properties("BackgroundColor").InitializeValues(objSkins.BackgroundColor)
                    pbSkins.Properties("PortalID").InitializeValues(objSkins.PortalID)
                    pbSkins.Properties("CssPath").InitializeValues(objSkins.CssPath)
                    pbSkins.Properties("Release").InitializeValues(objSkins.Release)
                    pbSkins.Properties("LastUpdated").InitializeValues(objSkins.LastUpdated)
                    pbSkins.Properties("TextColor").InitializeValues(objSkins.TextColor)
                    pbSkins.Properties("NeutralColor").InitializeValues(objSkins.NeutralColor)
                    pbSkins.Properties("ShadeColor").InitializeValues(objSkins.ShadeColor)
                    pbSkins.Properties("BorderColor").InitializeValues(objSkins.BorderColor)
                    pbSkins.Properties("SelectColor").InitializeValues(objSkins.SelectColor)
                    pbSkins.Properties("imgFile").InitializeValues(objSkins.imgFile)
                End If
                Return pbSkins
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
        ''' Seeds a bag from one DataSet row chosen by RowIndex and TableIndex. A RowIndex at or
        ''' past the row count returns the bag with its specs but no values; for example, 3 rows and
        ''' RowIndex 3 give an unseeded bag.
        ''' </summary>
        Overloads Function ToPropertyBag(ByRef dsSkins As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            If dsSkins Is Nothing Then
                ' For a null DataSet, the requested DefaultProperty and DisplayProperty are
                ' dropped. The unseeded bag that comes back therefore defaults to IDSkins and has
                ' no display property.
                Return CreatePropertyBag(Nothing, Nothing, Nothing)
            End If
            Dim blnSuccess As Boolean = True
            Dim drSkins As DataRowView
            Try
                Dim pbSkins As PropertyBag
                If CreatePropertyBag(pbSkins, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                ' As in FromDataSet, rows are read through a DataView in table order.
                Dim dvSkins As New DataView(dsSkins.Tables(TableIndex))
                If dvSkins.Count > RowIndex Then
                    drSkins = dvSkins.Item(RowIndex)
                    ' Cells are passed as the stored objects, so a DBNull cell goes to
                    ' InitializeValues unchanged.
                    pbSkins.Properties("IDSkins").InitializeValues(drSkins("IDSkins"))
                    pbSkins.Properties("CreatedByUsersID").InitializeValues(drSkins("CreatedByUsersID"))
                    pbSkins.Properties("CreatedDate").InitializeValues(drSkins("CreatedDate"))
                    pbSkins.Properties("Title").InitializeValues(drSkins("Title"))
                    pbSkins.Properties("Description").InitializeValues(drSkins("Description"))
                    pbSkins.Properties("BackgroundColor").InitializeValues(drSkins("BackgroundColor"))
                    pbSkins.Properties("PortalID").InitializeValues(drSkins("PortalID"))
                    pbSkins.Properties("CssPath").InitializeValues(drSkins("CssPath"))
                    pbSkins.Properties("Release").InitializeValues(drSkins("Release"))
                    pbSkins.Properties("LastUpdated").InitializeValues(drSkins("LastUpdated"))
                    pbSkins.Properties("TextColor").InitializeValues(drSkins("TextColor"))
                    pbSkins.Properties("NeutralColor").InitializeValues(drSkins("NeutralColor"))
                    pbSkins.Properties("ShadeColor").InitializeValues(drSkins("ShadeColor"))
                    pbSkins.Properties("BorderColor").InitializeValues(drSkins("BorderColor"))
                    pbSkins.Properties("SelectColor").InitializeValues(drSkins("SelectColor"))
                    pbSkins.Properties("imgFile").InitializeValues(drSkins("imgFile"))
                End If
                Return pbSkins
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
        ''' Works like the DataSet overload of ToPropertyBag, but the bag comes from
        ''' CreatePreviewBag. Both paths ask for a read-only bag, and its text fields use role specs
        ''' instead of text specs.
        ''' </summary>
        Function ToPreviewBag(ByRef dsSkins As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            If dsSkins Is Nothing Then
                ' A null DataSet again ignores DefaultProperty and DisplayProperty and returns an
                ' empty preview bag.
                Return CreatePreviewBag(Nothing, True, Nothing, Nothing)
            End If
            Dim blnSuccess As Boolean = True
            Dim drSkins As DataRowView
            Try
                Dim pbSkins As PropertyBag
                If CreatePreviewBag(pbSkins, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                Dim dvSkins As New DataView(dsSkins.Tables(TableIndex))
                If dvSkins.Count > RowIndex Then
                    drSkins = dvSkins.Item(RowIndex)
                    pbSkins.Properties("IDSkins").InitializeValues(drSkins("IDSkins"))
                    pbSkins.Properties("CreatedByUsersID").InitializeValues(drSkins("CreatedByUsersID"))
                    pbSkins.Properties("CreatedDate").InitializeValues(drSkins("CreatedDate"))
                    pbSkins.Properties("Title").InitializeValues(drSkins("Title"))
                    pbSkins.Properties("Description").InitializeValues(drSkins("Description"))
                    pbSkins.Properties("BackgroundColor").InitializeValues(drSkins("BackgroundColor"))
                    pbSkins.Properties("PortalID").InitializeValues(drSkins("PortalID"))
                    pbSkins.Properties("CssPath").InitializeValues(drSkins("CssPath"))
                    pbSkins.Properties("Release").InitializeValues(drSkins("Release"))
                    pbSkins.Properties("LastUpdated").InitializeValues(drSkins("LastUpdated"))
                    pbSkins.Properties("TextColor").InitializeValues(drSkins("TextColor"))
                    pbSkins.Properties("NeutralColor").InitializeValues(drSkins("NeutralColor"))
                    pbSkins.Properties("ShadeColor").InitializeValues(drSkins("ShadeColor"))
                    pbSkins.Properties("BorderColor").InitializeValues(drSkins("BorderColor"))
                    pbSkins.Properties("SelectColor").InitializeValues(drSkins("SelectColor"))
                    pbSkins.Properties("imgFile").InitializeValues(drSkins("imgFile"))
                End If
                Return pbSkins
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
        ''' Turns every row of the chosen table into its own read-only preview bag and returns a
        ''' Hashtable that maps each bag to a label. A null DataSet gives an empty Hashtable. A
        ''' caught exception also gives a new empty one, discarding the rows already added.
        ''' </summary>
        Function ToPreviewBags(ByRef dsSkins As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            Dim aReturnHash As New Hashtable
            If dsSkins Is Nothing Then
                Return aReturnHash
            End If
            Try
                Dim dvSkins As New DataView(dsSkins.Tables(TableIndex))
                Dim drSkins As DataRowView
                Dim pbSkins As PropertyBag
                For Each drSkins In dvSkins
                    ' A new bag is created for each row because the bag is the key; reusing one
                    ' object would make Add fail on the second row with a duplicate key. If
                    ' building the specs fails, the method returns Nothing rather than the partial
                    ' table.
                    If CreatePreviewBag(pbSkins, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    pbSkins.Properties("IDSkins").InitializeValues(drSkins("IDSkins"))
                    pbSkins.Properties("CreatedByUsersID").InitializeValues(drSkins("CreatedByUsersID"))
                    pbSkins.Properties("CreatedDate").InitializeValues(drSkins("CreatedDate"))
                    pbSkins.Properties("Title").InitializeValues(drSkins("Title"))
                    pbSkins.Properties("Description").InitializeValues(drSkins("Description"))
                    pbSkins.Properties("BackgroundColor").InitializeValues(drSkins("BackgroundColor"))
                    pbSkins.Properties("PortalID").InitializeValues(drSkins("PortalID"))
                    pbSkins.Properties("CssPath").InitializeValues(drSkins("CssPath"))
                    pbSkins.Properties("Release").InitializeValues(drSkins("Release"))
                    pbSkins.Properties("LastUpdated").InitializeValues(drSkins("LastUpdated"))
                    pbSkins.Properties("TextColor").InitializeValues(drSkins("TextColor"))
                    pbSkins.Properties("NeutralColor").InitializeValues(drSkins("NeutralColor"))
                    pbSkins.Properties("ShadeColor").InitializeValues(drSkins("ShadeColor"))
                    pbSkins.Properties("BorderColor").InitializeValues(drSkins("BorderColor"))
                    pbSkins.Properties("SelectColor").InitializeValues(drSkins("SelectColor"))
                    pbSkins.Properties("imgFile").InitializeValues(drSkins("imgFile"))
                    ' The label comes from aHash's value member when aHash has an entry for the
                    ' row's IDSkins cell; otherwise the row's Title is used. For example, if aHash
                    ' has an entry for 5 but not for 7, row 5 is labelled from aHash and row 7 by
                    ' its Title.
                    If Not aHash Is Nothing Then
                        If aHash.ContainsKey(drSkins("IDSkins")) Then
                            aReturnHash.Add(pbSkins, aHash(drSkins("IDSkins")).value)
                        Else
                            aReturnHash.Add(pbSkins, drSkins("Title"))
                        End If
                    Else
                        aReturnHash.Add(pbSkins, drSkins("Title"))
                    End If
                Next
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Returns an empty Hashtable here, whereas a spec-building failure inside the loop
                ' returns Nothing.
                Return New Hashtable
            End Try
            Return aReturnHash
        End Function

        ''' <summary>
        ''' Copies bag values into this instance's fields, or into objSkins through its setters when
        ''' one is given or CreateIfNothing creates one. Returns False for a null bag or any caught
        ''' exception.
        ''' </summary>
        Function FromPropertyBag(ByRef pbSkins As PropertyBag, Optional ByRef objSkins As Skins = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            If pbSkins Is Nothing Then
                Return False
            End If
            Dim blnSuccess As Boolean = True
            Try
                ' With CreateIfNothing, the new record is stored in the caller's ByRef variable,
                ' so the caller receives it. Without the flag, a Nothing objSkins means the values
                ' load into Me.
                If CreateIfNothing And objSkins Is Nothing Then
                    objSkins = New Skins
                End If
                If objSkins Is Nothing Then
                    ' Writes the fields directly, with no PropertyChange, no dirty flag and no
                    ' Validate. CreatedByUsersID and PortalID come from RawValue.ToInt32; the rest
                    ' come from Value through implicit conversion.
                    _IDSkins = pbSkins.Properties("IDSkins").Value
                    _CreatedByUsersID = pbSkins.Properties("CreatedByUsersID").RawValue.ToInt32
                    _CreatedDate = pbSkins.Properties("CreatedDate").Value
                    _Title = pbSkins.Properties("Title").Value
                    _Description = pbSkins.Properties("Description").Value
                    _BackgroundColor = pbSkins.Properties("BackgroundColor").Value
                    _PortalID = pbSkins.Properties("PortalID").RawValue.ToInt32
                    _CssPath = pbSkins.Properties("CssPath").Value
                    _Release = pbSkins.Properties("Release").Value
                    _LastUpdated = pbSkins.Properties("LastUpdated").Value
                    _TextColor = pbSkins.Properties("TextColor").Value
                    _NeutralColor = pbSkins.Properties("NeutralColor").Value
                    _ShadeColor = pbSkins.Properties("ShadeColor").Value
                    _BorderColor = pbSkins.Properties("BorderColor").Value
                    _SelectColor = pbSkins.Properties("SelectColor").Value
                    _imgFile = pbSkins.Properties("imgFile").Value
                Else
                    ' Goes through the setters, so each changed value raises PropertyChange on
                    ' objSkins and can be cancelled on its own. A vetoed field keeps its old value
                    ' while the others still change. IDSkins is routed through ID.
                    objSkins.IDSkins = pbSkins.Properties("IDSkins").Value
                    objSkins.CreatedByUsersID = pbSkins.Properties("CreatedByUsersID").RawValue.ToInt32
                    objSkins.CreatedDate = pbSkins.Properties("CreatedDate").Value
                    objSkins.Title = pbSkins.Properties("Title").Value
                    objSkins.Description = pbSkins.Properties("Description").Value
                    objSkins.BackgroundColor = pbSkins.Properties("BackgroundColor").Value
                    objSkins.PortalID = pbSkins.Properties("PortalID").RawValue.ToInt32
                    objSkins.CssPath = pbSkins.Properties("CssPath").Value
                    objSkins.Release = pbSkins.Properties("Release").Value
                    objSkins.LastUpdated = pbSkins.Properties("LastUpdated").Value
                    objSkins.TextColor = pbSkins.Properties("TextColor").Value
                    objSkins.NeutralColor = pbSkins.Properties("NeutralColor").Value
                    objSkins.ShadeColor = pbSkins.Properties("ShadeColor").Value
                    objSkins.BorderColor = pbSkins.Properties("BorderColor").Value
                    objSkins.SelectColor = pbSkins.Properties("SelectColor").Value
                    objSkins.imgFile = pbSkins.Properties("imgFile").Value
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                blnSuccess = False
            End Try
            Return blnSuccess
        End Function

        ''' <summary>
        ''' Builds a new edit bag whose specs take their title, category and description from the
        ''' Properties entries created in LoadProperties, so LoadProperties must register every name
        ''' used here. On an exception, pbBag is cleared and Nothing is returned.
        ''' </summary>
        Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                ' A new bag is made on each call, and the ByRef parameter and the return value
                ' refer to the same object.
                pbBag = New PropertyBag
                Dim ps As PropertySpec

                ps = New PropertySpec("IDSkins", Properties.Item("IDSkins").Title, GetType(Integer), Properties.Item("IDSkins").Category, Properties.Item("IDSkins").Description)
                ' The id spec is the only one marked read-only in the edit bag, so it can be shown
                ' but not edited.
                ps.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                ' With no DefaultProperty, the bag defaults to IDSkins. DisplayProperty is copied
                ' even when it is Nothing.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDSkins"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(ps)

                ' The creator field is the only one given a PropertyUserSpec. FromPropertyBag
                ' reads it, like PortalID, through RawValue.ToInt32.
                ps = New PropertyUserSpec("CreatedByUsersID", Properties.Item("CreatedByUsersID").Title, GetType(Integer), Properties.Item("CreatedByUsersID").Category, Properties.Item("CreatedByUsersID").Description)
                pbBag.Properties.Add(ps)

                ps = New PropertySpec("CreatedDate", Properties.Item("CreatedDate").Title, GetType(DateTime), Properties.Item("CreatedDate").Category, Properties.Item("CreatedDate").Description)
                pbBag.Properties.Add(ps)

                ' Text fields use PropertyTextSpec with an empty string and a per-field number:
                ' 150 for Title, 2000 for Description, 250 for CssPath, 400 for imgFile and 6 for
                ' each color field.
                ps = New PropertyTextSpec("Title", Properties.Item("Title").Title, GetType(String), Properties.Item("Title").Category, Properties.Item("Title").Description, "", 150)
                pbBag.Properties.Add(ps)

                ps = New PropertyTextSpec("Description", Properties.Item("Description").Title, GetType(String), Properties.Item("Description").Category, Properties.Item("Description").Description, "", 2000)
                pbBag.Properties.Add(ps)

                ps = New PropertyTextSpec("BackgroundColor", Properties.Item("BackgroundColor").Title, GetType(String), Properties.Item("BackgroundColor").Category, Properties.Item("BackgroundColor").Description, "", 6)
                pbBag.Properties.Add(ps)

                ' Integer and date fields use a plain PropertySpec that gives only the type.
                ps = New PropertySpec("PortalID", Properties.Item("PortalID").Title, GetType(Integer), Properties.Item("PortalID").Category, Properties.Item("PortalID").Description)
                pbBag.Properties.Add(ps)

                ps = New PropertyTextSpec("CssPath", Properties.Item("CssPath").Title, GetType(String), Properties.Item("CssPath").Category, Properties.Item("CssPath").Description, "", 250)
                pbBag.Properties.Add(ps)

                ps = New PropertySpec("Release", Properties.Item("Release").Title, GetType(Integer), Properties.Item("Release").Category, Properties.Item("Release").Description)
                pbBag.Properties.Add(ps)

                ps = New PropertySpec("LastUpdated", Properties.Item("LastUpdated").Title, GetType(DateTime), Properties.Item("LastUpdated").Category, Properties.Item("LastUpdated").Description)
                pbBag.Properties.Add(ps)

                ps = New PropertyTextSpec("TextColor", Properties.Item("TextColor").Title, GetType(String), Properties.Item("TextColor").Category, Properties.Item("TextColor").Description, "", 6)
                pbBag.Properties.Add(ps)

                ps = New PropertyTextSpec("NeutralColor", Properties.Item("NeutralColor").Title, GetType(String), Properties.Item("NeutralColor").Category, Properties.Item("NeutralColor").Description, "", 6)
                pbBag.Properties.Add(ps)

                ps = New PropertyTextSpec("ShadeColor", Properties.Item("ShadeColor").Title, GetType(String), Properties.Item("ShadeColor").Category, Properties.Item("ShadeColor").Description, "", 6)
                pbBag.Properties.Add(ps)

                ps = New PropertyTextSpec("BorderColor", Properties.Item("BorderColor").Title, GetType(String), Properties.Item("BorderColor").Category, Properties.Item("BorderColor").Description, "", 6)
                pbBag.Properties.Add(ps)

                ps = New PropertyTextSpec("SelectColor", Properties.Item("SelectColor").Title, GetType(String), Properties.Item("SelectColor").Category, Properties.Item("SelectColor").Description, "", 6)
                pbBag.Properties.Add(ps)

                ps = New PropertyTextSpec("imgFile", Properties.Item("imgFile").Title, GetType(String), Properties.Item("imgFile").Category, Properties.Item("imgFile").Description, "", 400)
                pbBag.Properties.Add(ps)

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
        ''' Uses the same specs and default-property rules as CreatePropertyBag, except that text
        ''' fields use PropertyRoleSpec with True instead of PropertyTextSpec. The whole bag gets
        ''' the IsReadOnly flag at the end, and every caller in this class passes True.
        ''' </summary>
        Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                pbBag = New PropertyBag
                Dim ps As PropertySpec

                ps = New PropertySpec("IDSkins", Properties.Item("IDSkins").Title, GetType(Integer), Properties.Item("IDSkins").Category, Properties.Item("IDSkins").Description)
                ps.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDSkins"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(ps)

                ps = New PropertyUserSpec("CreatedByUsersID", Properties.Item("CreatedByUsersID").Title, GetType(Integer), Properties.Item("CreatedByUsersID").Category, Properties.Item("CreatedByUsersID").Description)
                pbBag.Properties.Add(ps)

                ps = New PropertySpec("CreatedDate", Properties.Item("CreatedDate").Title, GetType(DateTime), Properties.Item("CreatedDate").Category, Properties.Item("CreatedDate").Description)
                pbBag.Properties.Add(ps)

                ' PropertyRoleSpec takes a trailing True in place of the empty string and number
                ' that the edit bag passes.
                ps = New PropertyRoleSpec("Title", Properties.Item("Title").Title, GetType(String), Properties.Item("Title").Category, Properties.Item("Title").Description, True)
                pbBag.Properties.Add(ps)

                ps = New PropertyRoleSpec("Description", Properties.Item("Description").Title, GetType(String), Properties.Item("Description").Category, Properties.Item("Description").Description, True)
                pbBag.Properties.Add(ps)

                ps = New PropertyRoleSpec("BackgroundColor", Properties.Item("BackgroundColor").Title, GetType(String), Properties.Item("BackgroundColor").Category, Properties.Item("BackgroundColor").Description, True)
                pbBag.Properties.Add(ps)

                ps = New PropertySpec("PortalID", Properties.Item("PortalID").Title, GetType(Integer), Properties.Item("PortalID").Category, Properties.Item("PortalID").Description)
                pbBag.Properties.Add(ps)

                ps = New PropertyRoleSpec("CssPath", Properties.Item("CssPath").Title, GetType(String), Properties.Item("CssPath").Category, Properties.Item("CssPath").Description, True)
                pbBag.Properties.Add(ps)

                ps = New PropertySpec("Release", Properties.Item("Release").Title, GetType(Integer), Properties.Item("Release").Category, Properties.Item("Release").Description)
                pbBag.Properties.Add(ps)

                ps = New PropertySpec("LastUpdated", Properties.Item("LastUpdated").Title, GetType(DateTime), Properties.Item("LastUpdated").Category, Properties.Item("LastUpdated").Description)
                pbBag.Properties.Add(ps)

                ps = New PropertyRoleSpec("TextColor", Properties.Item("TextColor").Title, GetType(String), Properties.Item("TextColor").Category, Properties.Item("TextColor").Description, True)
                pbBag.Properties.Add(ps)

                ps = New PropertyRoleSpec("NeutralColor", Properties.Item("NeutralColor").Title, GetType(String), Properties.Item("NeutralColor").Category, Properties.Item("NeutralColor").Description, True)
                pbBag.Properties.Add(ps)

                ps = New PropertyRoleSpec("ShadeColor", Properties.Item("ShadeColor").Title, GetType(String), Properties.Item("ShadeColor").Category, Properties.Item("ShadeColor").Description, True)
                pbBag.Properties.Add(ps)

                ps = New PropertyRoleSpec("BorderColor", Properties.Item("BorderColor").Title, GetType(String), Properties.Item("BorderColor").Category, Properties.Item("BorderColor").Description, True)
                pbBag.Properties.Add(ps)

                ps = New PropertyRoleSpec("SelectColor", Properties.Item("SelectColor").Title, GetType(String), Properties.Item("SelectColor").Category, Properties.Item("SelectColor").Description, True)
                pbBag.Properties.Add(ps)

                ps = New PropertyRoleSpec("imgFile", Properties.Item("imgFile").Title, GetType(String), Properties.Item("imgFile").Category, Properties.Item("imgFile").Description, True)
                pbBag.Properties.Add(ps)

                ' Applied to the bag as a whole once all specs are added. Within the bag, only the
                ' id spec is also read-only on its own.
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

#Region " Template Methods "

        ''' <summary>
        ''' Registers one PropertyDefinition per field under the same key the bag builders look up.
        ''' Title, Description, PortalID, Release and LastUpdated get a display title, a description
        ''' and a category; the other definitions are built from the name alone.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Me.Properties.Add("IDSkins", New PropertyDefinition("IDSkins"))
            Me.Properties.Add("CreatedByUsersID", New PropertyDefinition("CreatedByUsersID"))
            Me.Properties.Add("CreatedDate", New PropertyDefinition("CreatedDate"))
            Me.Properties.Add("Title", New PropertyDefinition("Title", "Title", "The title of the item", "General Information"))
            Me.Properties.Add("Description", New PropertyDefinition("Description", "Description", "The description to be displayed for certain lists", "Display Information"))
            Me.Properties.Add("BackgroundColor", New PropertyDefinition("BackgroundColor"))
            Me.Properties.Add("PortalID", New PropertyDefinition("PortalID", "Portal", "The portal the item applies too", "Detailed Information"))
            Me.Properties.Add("CssPath", New PropertyDefinition("CssPath"))
            ' Release is shown with the title "Status" in the General Information category.
            Me.Properties.Add("Release", New PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
            Me.Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
            Me.Properties.Add("TextColor", New PropertyDefinition("TextColor"))
            Me.Properties.Add("NeutralColor", New PropertyDefinition("NeutralColor"))
            Me.Properties.Add("ShadeColor", New PropertyDefinition("ShadeColor"))
            Me.Properties.Add("BorderColor", New PropertyDefinition("BorderColor"))
            Me.Properties.Add("SelectColor", New PropertyDefinition("SelectColor"))
            Me.Properties.Add("imgFile", New PropertyDefinition("imgFile"))
        End Sub

#End Region

#Region " IConvertible Methods "

        Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        ''' <summary>
        ''' Returns True only for a positive id. Id 0, the default for a new record, and any
        ''' negative id give False.
        ''' </summary>
        Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            If _IDSkins > 0 Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Convert.ToByte throws OverflowException for ids outside 0 to 255, for example 300. This
        ''' conversion and the others here ignore the provider argument.
        ''' </summary>
        Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            Return Convert.ToByte(_IDSkins)
        End Function

        ''' <summary>
        ''' Returns the character with the id as its code, so id 65 gives "A". A negative id throws
        ''' OverflowException.
        ''' </summary>
        Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            Return Convert.ToChar(_IDSkins)
        End Function

        ''' <summary>
        ''' The only conversion not based on the id: it returns LastUpdated.
        ''' </summary>
        Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
            Return _LastUpdated
        End Function

        Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            ' Decimal, Double, Int64 and Single can hold every Integer id, so these conversions
            ' never throw, though Single can round ids above 16,777,216.
            Return Convert.ToDecimal(_IDSkins)
        End Function

        Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return Convert.ToDouble(_IDSkins)
        End Function

        ''' <summary>
        ''' Throws OverflowException for ids outside -32768 to 32767.
        ''' </summary>
        Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            Return Convert.ToInt16(_IDSkins)
        End Function

        ''' <summary>
        ''' Returns the id itself, so it cannot overflow.
        ''' </summary>
        Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            Return _IDSkins
        End Function

        Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(_IDSkins)
        End Function

        ''' <summary>
        ''' The range is -128 to 127, so id 200 throws OverflowException.
        ''' </summary>
        Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            Return Convert.ToSByte(_IDSkins)
        End Function

        Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            Return Convert.ToSingle(_IDSkins)
        End Function

        ''' <summary>
        ''' Gives the same text as the parameterless ToString, for example "42" for id 42, formatted
        ''' with the current culture rather than provider.
        ''' </summary>
        Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            Return Convert.ToString(_IDSkins)
        End Function

        ''' <summary>
        ''' Delegates to Convert.ChangeType on the id, so the target must be a type an Int32
        ''' converts to. GetType(String) with id 42 gives "42", while asking for DateTime throws
        ''' InvalidCastException instead of returning LastUpdated as ToDateTime does.
        ''' </summary>
        Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            Return Convert.ChangeType(_IDSkins, conversionType)
        End Function

        ''' <summary>
        ''' The unsigned conversions throw OverflowException for negative ids, and ToUInt16 also
        ''' throws for ids above 65535.
        ''' </summary>
        Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            Return Convert.ToUInt16(_IDSkins)
        End Function

        Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDSkins)
        End Function

        ''' <summary>
        ''' Every non-negative id fits, so only a negative id throws.
        ''' </summary>
        Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDSkins)
        End Function

#End Region

    End Class
#End Region

End Namespace
