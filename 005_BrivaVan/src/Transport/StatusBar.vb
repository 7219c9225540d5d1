' Holds one status bar record and moves it between four forms: the object's own fields, a
' one-table DataSet, property bags for editing or preview, and a Hashtable of preview bags paired
' with display text. Property setters send each change through the base class's PropertyChange, so
' it can be vetoed and then marks the object dirty. Fill, the constructors, FromDataSet and the
' own-instance path of FromPropertyBag write fields directly instead. The bag builders read labels
' from the Properties registry that LoadProperties fills, so the same sixteen names must agree
' across the DataSet schema, the registry and every copy method. Conversion methods report
' failures either through RaiseError or through ExceptionManager.Publish, chosen by ThrowErrors.
#Region " Namespaces "

Imports System
Imports System.Data
Imports System.Web
Imports System.Collections
Imports System.Xml.Serialization
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Transport

#End Region

Namespace Transport

#Region " StatusBar "

''' <summary>
''' The record's identity is the integer IDStatusBar. Equals, ToString and every IConvertible member
''' except ToDateTime and GetTypeCode work from that key alone, so two instances with the same key
''' count as the same record whatever their other fields hold.
''' </summary>
<Serializable(), XmlRoot("StatusBar")> Public Class StatusBar
    Inherits beldaVan.Transport.Base
    Implements IConvertible

#Region " Base Variables "

    ''' <summary>
    ''' Record key, and the only field read by Equals, ToString and the numeric conversions. It is 0
    ''' until set, so all new unsaved instances share the key 0.
    ''' </summary>
    Private _IDStatusBar As Integer = 0
    Private _CreatedByUsersID As Integer = 0
    ''' <summary>
    ''' An instance built with no values reports 1 January 1970 as its creation date until Fill, a
    ''' setter or a From method replaces it.
    ''' </summary>
    Private _CreatedDate As Date = New Date(1970, 1, 1)
    Private _Title As String = ""
    Private _PortalID As Integer = 0
    Private _Release As Integer = 0
    Private _AppendVars As String = ""
    ''' <summary>
    ''' Takes the clock time when the instance is constructed, so an object that is never filled
    ''' reports its own construction moment as LastUpdated. ToDateTime also returns this field.
    ''' </summary>
    Private _LastUpdated As Date = Now()
    Private _BackgroundImage As String = ""
    Private _CssClass As String = ""
    Private _BackgroundColor As String = ""
    ''' <summary>
    ''' Width and height are held as strings, not numbers. They flow unchanged into string DataSet
    ''' columns and text bag specs, and nothing parses them.
    ''' </summary>
    Private _xWidth As String = ""
    Private _xHeight As String = ""
    ''' <summary>
    ''' The three integer layout fields start at 0 and are copied as they are. No member of this
    ''' class checks their range.
    ''' </summary>
    Private _CellPadding As Integer = 0
    Private _CellSpacing As Integer = 0
    Private _Border As Integer = 0

#End Region

    ''' <summary>
    ''' Sets _Valid on every call, so each instance counts as valid whatever its field values are.
    ''' The constructors, Fill and each accepted setter call it after changing state, so any check
    ''' placed here runs on all of those paths.
    ''' </summary>
    Public Overrides Sub Validate()
        _Valid = True
    End Sub

#Region " Constructors "

    ''' <summary>
    ''' Initializes the class without a cache manager.  The use of this method should be restricted to temporary objects not requiring 
    ''' properties to return objects requiring a cache manager.
    ''' </summary>
    ''' <remarks></remarks>

    Public Sub New()

        ' The same name, StatusBar, is used for the base class, the XML root and the DataSet table
        ' built by CreateDataset.
        MyBase.New("StatusBar")
        Validate()

    End Sub

    ''' <summary>
    ''' Initializes the class with a cache manager.
    ''' </summary>
    ''' <param name="aCache">Reference to a cache manager</param>
    ''' <remarks></remarks>

    Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)

        MyBase.New("StatusBar")
        ' Cache is assigned only after the base constructor has run, so nothing executed inside
        ' MyBase.New can see this cache manager.
        Cache = aCache
        Validate()

    End Sub

    ''' <summary>
    ''' Initializes the class with the specified values
    ''' </summary>
    ''' <remarks></remarks>

    Public Sub New(ByVal IDStatusBar As Integer, _
            ByVal CreatedByUsersID As Integer, _
            ByVal CreatedDate As Date, _
            ByVal Title As String, _
            ByVal PortalID As Integer, _
            ByVal Release As Integer, _
            ByVal AppendVars As String, _
            ByVal LastUpdated As Date, _
            ByVal BackgroundImage As String, _
            ByVal CssClass As String, _
            ByVal BackgroundColor As String, _
            ByVal xWidth As String, _
            ByVal xHeight As String, _
            ByVal CellPadding As Integer, _
            ByVal CellSpacing As Integer, _
            ByVal Border As Integer)

        ' Values are stored straight into the fields without PropertyChange, and _IsDirty is not
        ' touched, so construction raises no change notifications.
        MyBase.New("StatusBar")
        _IDStatusBar = IDStatusBar
        _CreatedByUsersID = CreatedByUsersID
        _CreatedDate = CreatedDate
        _Title = Title
        _PortalID = PortalID
        _Release = Release
        _AppendVars = AppendVars
        _LastUpdated = LastUpdated
        _BackgroundImage = BackgroundImage
        _CssClass = CssClass
        _BackgroundColor = BackgroundColor
        _xWidth = xWidth
        _xHeight = xHeight
        _CellPadding = CellPadding
        _CellSpacing = CellSpacing
        _Border = Border
        Validate()

    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Overwrites every field in one step, taking its arguments in the same order as the full
    ''' constructor. It bypasses PropertyChange and leaves _IsDirty alone. FromDataSet calls it once
    ''' per row with positional arguments, so any change to the parameter order here must be matched
    ''' in that call.
    ''' </summary>
    Public Sub Fill(ByVal IDStatusBar As Integer, _
            ByVal CreatedByUsersID As Integer, _
            ByVal CreatedDate As Date, _
            ByVal Title As String, _
            ByVal PortalID As Integer, _
            ByVal Release As Integer, _
            ByVal AppendVars As String, _
            ByVal LastUpdated As Date, _
            ByVal BackgroundImage As String, _
            ByVal CssClass As String, _
            ByVal BackgroundColor As String, _
            ByVal xWidth As String, _
            ByVal xHeight As String, _
            ByVal CellPadding As Integer, _
            ByVal CellSpacing As Integer, _
            ByVal Border As Integer)

        _IDStatusBar = IDStatusBar
        _CreatedByUsersID = CreatedByUsersID
        _CreatedDate = CreatedDate
        _Title = Title
        _PortalID = PortalID
        _Release = Release
        _AppendVars = AppendVars
        _LastUpdated = LastUpdated
        _BackgroundImage = BackgroundImage
        _CssClass = CssClass
        _BackgroundColor = BackgroundColor
        _xWidth = xWidth
        _xHeight = xHeight
        _CellPadding = CellPadding
        _CellSpacing = CellSpacing
        _Border = Border
        Validate()

    End Sub

    ''' <summary>
    ''' Returns only the key as text. For example, an instance with IDStatusBar 42 yields "42";
    ''' Title and the other fields play no part.
    ''' </summary>
    Public Function ToString() As String
        Return _IDStatusBar.ToString()
    End Function

    ''' <summary>
    ''' Two objects are equal only when their runtime types are identical and their keys match. A
    ''' subclass instance never equals a plain StatusBar with the same key, and any two unsaved
    ''' instances with key 0 compare equal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
            Return False
        End If
        ' The implicit cast cannot fail, because the exact type check above has already passed.
        Dim other As StatusBar = obj
        Return other.IDStatusBar = IDStatusBar

    End Function

#End Region

#Region " Properties "

    ''' <summary>
    ''' Base-class key property, hidden from XML and from property grids so the key is serialized
    ''' and shown only once, as IDStatusBar. Its setter is the one path through which the key
    ''' changes with notification.
    ''' </summary>
    <Xml.Serialization.XmlIgnore(), ComponentModel.Browsable(False)> _
    Public Overrides Property ID() As Integer
        Get
            Return _IDStatusBar
        End Get
        Set(ByVal Value As Integer)
            ' An equal value is ignored entirely: no PropertyChange is raised and the object is
            ' not marked dirty when the same key is assigned again.
            If Not Value = _IDStatusBar Then
                Dim Cancel As Boolean = False
                ' PropertyChange gets the property name, the new value, the old value and the
                ' Cancel flag. The field changes only if Cancel is still False afterwards;
                ' otherwise the object stays exactly as it was.
                PropertyChange(Me, "IDStatusBar", Value, _IDStatusBar, Cancel)
                If Not Cancel Then
                    ' The dirty flag and the stored value change only after the change was
                    ' allowed. Validate runs last, so it sees the new value.
                    _IsDirty = True
                    _IDStatusBar = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' XML and data-binding face of the key. The setter forwards to ID, so both names share one
    ''' change path and the notification reports the name IDStatusBar.
    ''' </summary>
    <Xml.Serialization.XmlAttribute("IDStatusBar"), ComponentModel.DescriptionAttribute("The unique id assigned to the record")> _
    Public Property IDStatusBar() As Integer
        Get
            Return _IDStatusBar
        End Get
        Set(ByVal Value As Integer)
            Me.ID() = Value
        End Set
    End Property

    ''' <summary>
    ''' Same guarded pattern as the key: compare, offer the change to PropertyChange under this
    ''' property's name, then mark dirty, store and validate. The name string passed to
    ''' PropertyChange is the same one used for the DataSet column and the bag specs.
    ''' </summary>
    <Xml.Serialization.XmlAttribute("CreatedByUsersID"), ComponentModel.Description("")> _
    Public Property CreatedByUsersID() As Integer
        Get
            Return _CreatedByUsersID
        End Get
        Set(ByVal Value As Integer)
            If Not Value = _CreatedByUsersID Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _CreatedByUsersID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <Xml.Serialization.XmlAttribute("CreatedDate"), ComponentModel.Description("")> _
    Public Property CreatedDate() As Date
        Get
            Return _CreatedDate
        End Get
        Set(ByVal Value As Date)
            ' Dates compare by value including the time of day. Reassigning the same moment is a
            ' no-op, while a value that differs only in seconds counts as a change and marks the
            ' object dirty.
            If Not Value = _CreatedDate Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "CreatedDate", Value, _CreatedDate, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _CreatedDate = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <Xml.Serialization.XmlAttribute("Title"), ComponentModel.Description("")> _
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            ' VB string equality treats Nothing and "" as equal. Assigning Nothing to a Title that
            ' holds "" is therefore ignored, and the field keeps the empty string. Under Option
            ' Compare Binary the test is case-sensitive, so "Menu" to "menu" is a change.
            If Not Value = _Title Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "Title", Value, _Title, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _Title = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <Xml.Serialization.XmlAttribute("PortalID"), ComponentModel.Description("")> _
    Public Property PortalID() As Integer
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Integer)
            If Not Value = _PortalID Then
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

    <Xml.Serialization.XmlAttribute("Release"), ComponentModel.Description("")> _
    Public Property Release() As Integer
        Get
            Return _Release
        End Get
        Set(ByVal Value As Integer)
            If Not Value = _Release Then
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
    ''' Stored as an opaque string. Nothing in this class splits, parses or appends to its contents.
    ''' </summary>
    <Xml.Serialization.XmlAttribute("AppendVars"), ComponentModel.Description("")> _
    Public Property AppendVars() As String
        Get
            Return _AppendVars
        End Get
        Set(ByVal Value As String)
            If Not Value = _AppendVars Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "AppendVars", Value, _AppendVars, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _AppendVars = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' This setter does not stamp the current time. The caller supplies the value, and the field
    ''' otherwise changes only through the constructors, Fill or the From methods.
    ''' </summary>
    <Xml.Serialization.XmlAttribute("LastUpdated"), ComponentModel.DescriptionAttribute("The last time the record was updated")> _
    Public Property LastUpdated() As Date
        Get
            Return _LastUpdated
        End Get
        Set(ByVal Value As Date)
            If Not Value = _LastUpdated Then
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

    <Xml.Serialization.XmlAttribute("BackgroundImage"), ComponentModel.Description("")> _
    Public Property BackgroundImage() As String
        Get
            Return _BackgroundImage
        End Get
        Set(ByVal Value As String)
            If Not Value = _BackgroundImage Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "BackgroundImage", Value, _BackgroundImage, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _BackgroundImage = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <Xml.Serialization.XmlAttribute("CssClass"), ComponentModel.Description("")> _
    Public Property CssClass() As String
        Get
            Return _CssClass
        End Get
        Set(ByVal Value As String)
            If Not Value = _CssClass Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "CssClass", Value, _CssClass, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _CssClass = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <Xml.Serialization.XmlAttribute("BackgroundColor"), ComponentModel.Description("")> _
    Public Property BackgroundColor() As String
        Get
            Return _BackgroundColor
        End Get
        Set(ByVal Value As String)
            If Not Value = _BackgroundColor Then
                Dim Cancel As Boolean = False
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
    ''' Because the width is a string, "100" and "100 " are different values. Both are accepted
    ''' without any parsing or trimming.
    ''' </summary>
    <Xml.Serialization.XmlAttribute("xWidth"), ComponentModel.Description("")> _
    Public Property xWidth() As String
        Get
            Return _xWidth
        End Get
        Set(ByVal Value As String)
            If Not Value = _xWidth Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "xWidth", Value, _xWidth, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _xWidth = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <Xml.Serialization.XmlAttribute("xHeight"), ComponentModel.Description("")> _
    Public Property xHeight() As String
        Get
            Return _xHeight
        End Get
        Set(ByVal Value As String)
            If Not Value = _xHeight Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "xHeight", Value, _xHeight, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _xHeight = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Negative numbers are accepted. Like the other integer setters, this one only checks whether
    ''' the value changed, not whether it lies in a range.
    ''' </summary>
    <Xml.Serialization.XmlAttribute("CellPadding"), ComponentModel.Description("")> _
    Public Property CellPadding() As Integer
        Get
            Return _CellPadding
        End Get
        Set(ByVal Value As Integer)
            If Not Value = _CellPadding Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "CellPadding", Value, _CellPadding, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _CellPadding = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <Xml.Serialization.XmlAttribute("CellSpacing"), ComponentModel.Description("")> _
    Public Property CellSpacing() As Integer
        Get
            Return _CellSpacing
        End Get
        Set(ByVal Value As Integer)
            If Not Value = _CellSpacing Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "CellSpacing", Value, _CellSpacing, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _CellSpacing = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <Xml.Serialization.XmlAttribute("Border"), ComponentModel.Description("")> _
    Public Property Border() As Integer
        Get
            Return _Border
        End Get
        Set(ByVal Value As Integer)
            If Not Value = _Border Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "Border", Value, _Border, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _Border = Value
                    Validate()
                End If
            End If
        End Set
    End Property

#End Region

#Region " Data Access Methods "

    ''' <summary>
    ''' Builds a fresh DataSet through CreateDataset. With no array passed it adds one row from this
    ''' instance; otherwise it adds one row per array element, in array order. It returns Nothing
    ''' when the schema cannot be built or a row fails. For example, two elements sharing key 5
    ''' break the IDStatusBar primary key on the second Rows.Add, which lands in the Catch.
    ''' </summary>
    Public Function ToDataSet(Optional ByRef objStatusBar As StatusBar() = Nothing) As DataSet

        Try
            Dim dsStatusBar As DataSet
            ' CreateDataset assigns the new DataSet through its ByRef argument, so dsStatusBar is
            ' usable only when that call returns True.
            If CreateDataset(dsStatusBar) Then
                If objStatusBar Is Nothing Then
                    ' NewRow gives a detached row with the table's schema. The row joins the table
                    ' only at Rows.Add, which is where a duplicate key is rejected.
                    Dim dRow As DataRow = dsStatusBar.Tables("StatusBar").NewRow()
                    dRow("IDStatusBar") = _IDStatusBar
                    dRow("CreatedByUsersID") = _CreatedByUsersID
                    dRow("CreatedDate") = _CreatedDate
                    dRow("Title") = _Title
                    dRow("PortalID") = _PortalID
                    dRow("Release") = _Release
                    dRow("AppendVars") = _AppendVars
                    dRow("LastUpdated") = _LastUpdated
                    dRow("BackgroundImage") = _BackgroundImage
                    dRow("CssClass") = _CssClass
                    dRow("BackgroundColor") = _BackgroundColor
                    dRow("xWidth") = _xWidth
                    dRow("xHeight") = _xHeight
                    dRow("CellPadding") = _CellPadding
                    dRow("CellSpacing") = _CellSpacing
                    dRow("Border") = _Border
                    dsStatusBar.Tables("StatusBar").Rows.Add(dRow)
                Else
                    ' Elements are read through their public properties, using x.ID for the key. A
                    ' Nothing element raises an exception and discards the whole DataSet, while an
                    ' empty array yields a table with no rows.
                    For Each x As StatusBar In objStatusBar
                        Dim dRow As DataRow = dsStatusBar.Tables("StatusBar").NewRow()
                        dRow("IDStatusBar") = x.ID
                        dRow("CreatedByUsersID") = x.CreatedByUsersID
                        dRow("CreatedDate") = x.CreatedDate
                        dRow("Title") = x.Title
                        dRow("PortalID") = x.PortalID
                        dRow("Release") = x.Release
                        dRow("AppendVars") = x.AppendVars
                        dRow("LastUpdated") = x.LastUpdated
                        dRow("BackgroundImage") = x.BackgroundImage
                        dRow("CssClass") = x.CssClass
                        dRow("BackgroundColor") = x.BackgroundColor
                        dRow("xWidth") = x.xWidth
                        dRow("xHeight") = x.xHeight
                        dRow("CellPadding") = x.CellPadding
                        dRow("CellSpacing") = x.CellSpacing
                        dRow("Border") = x.Border
                        dsStatusBar.Tables("StatusBar").Rows.Add(dRow)
                    Next
                End If
                Return dsStatusBar
            End If

        Catch ex As Exception
            ' With ThrowErrors set, the exception goes to RaiseError; otherwise it is published
            ' and swallowed. In both cases, if control comes back here, the function falls through
            ' to return Nothing.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Loads either this instance from the first row, or a new array of instances from every row,
    ''' depending on whether objStatusBar is Nothing on entry. A declared but unallocated array
    ''' variable is Nothing, so a caller who wants the array form must pass an allocated array of
    ''' any length; ReDim discards its contents. Returns False for a missing DataSet, an empty table
    ''' or any conversion failure.
    ''' </summary>
    Public Function FromDataSet(ByRef dsStatusBar As DataSet, _
            Optional ByRef objStatusBar As StatusBar() = Nothing, _
            Optional ByVal TableIndex As Integer = 0) As Boolean

        ' This check sits before the Try, so a Nothing DataSet returns False without involving
        ' ThrowErrors or the exception publisher.
        If dsStatusBar Is Nothing Then Return False

        Dim rValue As Boolean = True

        Try
            ' TableIndex picks the table by position. An index past the last table throws, which
            ' the Catch turns into False.
            Dim aView As DataView = New DataView(dsStatusBar.Tables(TableIndex))
            If aView.Count > 0 Then

                Dim I As Integer = 0
                Dim x As DataRowView
                If objStatusBar Is Nothing Then
                    ' Only row 0 is used in single mode, and any further rows are ignored. Fields
                    ' are assigned directly, so there is no PropertyChange, no dirty flag and no
                    ' Validate call. A failure partway leaves the fields already assigned
                    ' overwritten.
                    x = aView.Item(0)
                    ' Row values arrive as Object and are converted implicitly to each field's
                    ' type. A DBNull in any column raises an InvalidCastException here, and the
                    ' whole load becomes False.
                    _IDStatusBar = x.Item("IDStatusBar")
                    _CreatedByUsersID = x.Item("CreatedByUsersID")
                    _CreatedDate = x.Item("CreatedDate")
                    _Title = x.Item("Title")
                    _PortalID = x.Item("PortalID")
                    _Release = x.Item("Release")
                    _AppendVars = x.Item("AppendVars")
                    _LastUpdated = x.Item("LastUpdated")
                    _BackgroundImage = x.Item("BackgroundImage")
                    _CssClass = x.Item("CssClass")
                    _BackgroundColor = x.Item("BackgroundColor")
                    _xWidth = x.Item("xWidth")
                    _xHeight = x.Item("xHeight")
                    _CellPadding = x.Item("CellPadding")
                    _CellSpacing = x.Item("CellSpacing")
                    _Border = x.Item("Border")
                Else
                    ReDim objStatusBar(aView.Count - 1)
                    For Each x In aView
                        ' Each element is built with the parameterless constructor, so it carries
                        ' no cache manager, and is then loaded through Fill.
                        objStatusBar(I) = New StatusBar()
                        objStatusBar(I).Fill(x.Item("IDStatusBar"), x.Item("CreatedByUsersID"), x.Item("CreatedDate"), x.Item("Title"), x.Item("PortalID"), x.Item("Release"), x.Item("AppendVars"), x.Item("LastUpdated"), x.Item("BackgroundImage"), x.Item("CssClass"), x.Item("BackgroundColor"), x.Item("xWidth"), x.Item("xHeight"), x.Item("CellPadding"), x.Item("CellSpacing"), x.Item("Border"))
                        I += 1
                    Next
                End If

            Else

                ' An empty table clears the caller's array reference as well as returning False. A
                ' caller's old array does not survive a call that finds no rows.
                objStatusBar = Nothing
                rValue = False

            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' ReDim has already replaced the caller's array, so a failure partway through the loop
            ' leaves the caller with a partly filled array whose later slots are Nothing.
            rValue = False
        End Try

        Return rValue

    End Function

    ''' <summary>
    ''' Always replaces the caller's reference with a new DataSet holding one empty table named
    ''' StatusBar. Its sixteen typed columns mirror the fields, and their names are the ones every
    ''' row-reading method here indexes by.
    ''' </summary>
    Public Function CreateDataset(ByRef dsStatusBar As DataSet) As Boolean

        Dim rValue As Boolean = True

        Try
            dsStatusBar = New DataSet()

            Dim t As DataTable = dsStatusBar.Tables.Add("StatusBar")

            ' Type.GetType with full CLR type names resolves the core column types. The
            ' IDStatusBar column is kept in col so it can become the primary key.
            Dim col As DataColumn = t.Columns.Add("IDStatusBar", Type.GetType("System.Int32"))
            t.Columns.Add("CreatedByUsersID", Type.GetType("System.Int32"))
            t.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
            t.Columns.Add("Title", Type.GetType("System.String"))
            t.Columns.Add("PortalID", Type.GetType("System.Int32"))
            t.Columns.Add("Release", Type.GetType("System.Int32"))
            t.Columns.Add("AppendVars", Type.GetType("System.String"))
            t.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
            t.Columns.Add("BackgroundImage", Type.GetType("System.String"))
            t.Columns.Add("CssClass", Type.GetType("System.String"))
            t.Columns.Add("BackgroundColor", Type.GetType("System.String"))
            t.Columns.Add("xWidth", Type.GetType("System.String"))
            t.Columns.Add("xHeight", Type.GetType("System.String"))
            t.Columns.Add("CellPadding", Type.GetType("System.Int32"))
            t.Columns.Add("CellSpacing", Type.GetType("System.Int32"))
            t.Columns.Add("Border", Type.GetType("System.Int32"))

            ' With IDStatusBar as primary key, the table rejects duplicate keys, so rows added by
            ' ToDataSet must carry distinct IDs.
            t.PrimaryKey = New DataColumn() {col}
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            rValue = False
        End Try

        Return rValue

    End Function

#End Region

#Region " Preview Bag Methods "

    ''' <summary>
    ''' Builds an editable bag through CreatePropertyBag and sets its values from this instance, or
    ''' from objStatusBar when one is supplied. The result travels in the function's own return
    ''' variable, which CreatePropertyBag fills by reference, so there is no explicit Return.
    ''' Nothing comes back if the bag cannot be built or any value assignment fails.
    ''' </summary>
    Public Function ToPropertyBag(Optional ByRef objStatusBar As StatusBar = Nothing, _
            Optional ByVal DefaultProperty As String = Nothing, _
            Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        Try

            ' When CreatePropertyBag fails it has already reported the error and set the bag to
            ' Nothing. Returning here avoids a NullReferenceException on the Item lookups below.
            If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

            If objStatusBar Is Nothing Then

                ' This branch reads the private fields, while the other branch reads
                ' objStatusBar's public properties. For a StatusBar both give the same values.
                ToPropertyBag.Properties.Item("IDStatusBar").InitializeValues(_IDStatusBar)
                ToPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                ToPropertyBag.Properties.Item("CreatedDate").InitializeValues(_CreatedDate)
                ToPropertyBag.Properties.Item("Title").InitializeValues(_Title)
                ToPropertyBag.Properties.Item("PortalID").InitializeValues(_PortalID)
                ToPropertyBag.Properties.Item("Release").InitializeValues(_Release)
                ToPropertyBag.Properties.Item("AppendVars").InitializeValues(_AppendVars)
                ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(_LastUpdated)
                ToPropertyBag.Properties.Item("BackgroundImage").InitializeValues(_BackgroundImage)
                ToPropertyBag.Properties.Item("CssClass").InitializeValues(_CssClass)
                ToPropertyBag.Properties.Item("BackgroundColor").InitializeValues(_BackgroundColor)
                ToPropertyBag.Properties.Item("xWidth").InitializeValues(_xWidth)
                ToPropertyBag.Properties.Item("xHeight").InitializeValues(_xHeight)
                ToPropertyBag.Properties.Item("CellPadding").InitializeValues(_CellPadding)
                ToPropertyBag.Properties.Item("CellSpacing").InitializeValues(_CellSpacing)
                ToPropertyBag.Properties.Item("Border").InitializeValues(_Border)

            Else

                ToPropertyBag.Properties.Item("IDStatusBar").InitializeValues(objStatusBar.IDStatusBar)
                ToPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(objStatusBar.CreatedByUsersID)
                ToPropertyBag.Properties.Item("CreatedDate").InitializeValues(objStatusBar.CreatedDate)
                ToPropertyBag.Properties.Item("Title").InitializeValues(objStatusBar.Title)
                ToPropertyBag.Properties.Item("PortalID").InitializeValues(objStatusBar.PortalID)
                ToPropertyBag.Properties.Item("Release").InitializeValues(objStatusBar.Release)
                ToPropertyBag.Properties.Item("AppendVars").InitializeValues(objStatusBar.AppendVars)
                ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(objStatusBar.LastUpdated)
                ToPropertyBag.Properties.Item("BackgroundImage").InitializeValues(objStatusBar.BackgroundImage)
                ToPropertyBag.Properties.Item("CssClass").InitializeValues(objStatusBar.CssClass)
                ToPropertyBag.Properties.Item("BackgroundColor").InitializeValues(objStatusBar.BackgroundColor)
                ToPropertyBag.Properties.Item("xWidth").InitializeValues(objStatusBar.xWidth)
                ToPropertyBag.Properties.Item("xHeight").InitializeValues(objStatusBar.xHeight)
                ToPropertyBag.Properties.Item("CellPadding").InitializeValues(objStatusBar.CellPadding)
                ToPropertyBag.Properties.Item("CellSpacing").InitializeValues(objStatusBar.CellSpacing)
                ToPropertyBag.Properties.Item("Border").InitializeValues(objStatusBar.Border)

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
    ''' Fills an editable bag from one row of a DataSet instead of from an object. A missing DataSet
    ''' still yields a bag, with IDStatusBar as its default property and no values set. A RowIndex
    ''' at or past the row count also returns the bag with its specs but without values.
    ''' </summary>
    Public Function ToPropertyBag(ByRef dsStatusBar As DataSet, _
                        Optional ByVal RowIndex As Integer = 0, _
                        Optional ByVal TableIndex As Integer = 0, _
                        Optional ByVal DefaultProperty As String = Nothing, _
                        Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        ' Nothing is passed for the ByRef bag argument, so the bag reaches the caller only through
        ' CreatePropertyBag's return value.
        If dsStatusBar Is Nothing Then Return CreatePropertyBag(Nothing, Nothing)

        Dim rValue As Boolean = True

        Try

            If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

            Dim aView As DataView = New DataView(dsStatusBar.Tables(TableIndex))
            ' With 2 rows, RowIndex 0 or 1 loads values and RowIndex 2 skips this block. A
            ' negative RowIndex passes this test but fails on the indexer below, ending in the
            ' Catch.
            If aView.Count > RowIndex Then

                Dim rw As DataRowView = aView(RowIndex)

                ' Row values are handed to InitializeValues as raw objects, with no conversion to
                ' the field types, so a DBNull from the DataSet arrives unchanged.
                ToPropertyBag.Properties.Item("IDStatusBar").InitializeValues(rw("IDStatusBar"))
                ToPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(rw("CreatedByUsersID"))
                ToPropertyBag.Properties.Item("CreatedDate").InitializeValues(rw("CreatedDate"))
                ToPropertyBag.Properties.Item("Title").InitializeValues(rw("Title"))
                ToPropertyBag.Properties.Item("PortalID").InitializeValues(rw("PortalID"))
                ToPropertyBag.Properties.Item("Release").InitializeValues(rw("Release"))
                ToPropertyBag.Properties.Item("AppendVars").InitializeValues(rw("AppendVars"))
                ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(rw("LastUpdated"))
                ToPropertyBag.Properties.Item("BackgroundImage").InitializeValues(rw("BackgroundImage"))
                ToPropertyBag.Properties.Item("CssClass").InitializeValues(rw("CssClass"))
                ToPropertyBag.Properties.Item("BackgroundColor").InitializeValues(rw("BackgroundColor"))
                ToPropertyBag.Properties.Item("xWidth").InitializeValues(rw("xWidth"))
                ToPropertyBag.Properties.Item("xHeight").InitializeValues(rw("xHeight"))
                ToPropertyBag.Properties.Item("CellPadding").InitializeValues(rw("CellPadding"))
                ToPropertyBag.Properties.Item("CellSpacing").InitializeValues(rw("CellSpacing"))
                ToPropertyBag.Properties.Item("Border").InitializeValues(rw("Border"))

            End If

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ToPropertyBag = Nothing
        End Try

        ' Returns Nothing after a caught failure; otherwise the bag, with or without row values.
        Return ToPropertyBag

    End Function

    ''' <summary>
    ''' Uses the same row selection as the DataSet overload of ToPropertyBag, but builds the bag
    ''' with CreatePreviewBag, so string fields get role specs instead of text specs.
    ''' </summary>
    Public Function ToPreviewBag(ByRef dsStatusBar As DataSet, _
            Optional ByVal RowIndex As Integer = 0, _
            Optional ByVal TableIndex As Integer = 0, _
            Optional ByVal DefaultProperty As String = Nothing, _
            Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        If dsStatusBar Is Nothing Then Return CreatePropertyBag(Nothing, Nothing)

        Dim rValue As Boolean = True

        Try

            ' The True argument makes CreatePreviewBag mark the bag read-only once all specs are
            ' added.
            If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

            Dim aView As DataView = New DataView(dsStatusBar.Tables(TableIndex))
            If aView.Count > RowIndex Then

                Dim rw As DataRowView = aView(RowIndex)

                ToPreviewBag.Properties.Item("IDStatusBar").InitializeValues(rw("IDStatusBar"))
                ToPreviewBag.Properties.Item("CreatedByUsersID").InitializeValues(rw("CreatedByUsersID"))
                ToPreviewBag.Properties.Item("CreatedDate").InitializeValues(rw("CreatedDate"))
                ToPreviewBag.Properties.Item("Title").InitializeValues(rw("Title"))
                ToPreviewBag.Properties.Item("PortalID").InitializeValues(rw("PortalID"))
                ToPreviewBag.Properties.Item("Release").InitializeValues(rw("Release"))
                ToPreviewBag.Properties.Item("AppendVars").InitializeValues(rw("AppendVars"))
                ToPreviewBag.Properties.Item("LastUpdated").InitializeValues(rw("LastUpdated"))
                ToPreviewBag.Properties.Item("BackgroundImage").InitializeValues(rw("BackgroundImage"))
                ToPreviewBag.Properties.Item("CssClass").InitializeValues(rw("CssClass"))
                ToPreviewBag.Properties.Item("BackgroundColor").InitializeValues(rw("BackgroundColor"))
                ToPreviewBag.Properties.Item("xWidth").InitializeValues(rw("xWidth"))
                ToPreviewBag.Properties.Item("xHeight").InitializeValues(rw("xHeight"))
                ToPreviewBag.Properties.Item("CellPadding").InitializeValues(rw("CellPadding"))
                ToPreviewBag.Properties.Item("CellSpacing").InitializeValues(rw("CellSpacing"))
                ToPreviewBag.Properties.Item("Border").InitializeValues(rw("Border"))

            End If

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ToPreviewBag = Nothing
        End Try

        Return ToPreviewBag

    End Function

    ''' <summary>
    ''' Builds one read-only preview bag per row of the chosen table and returns them as Hashtable
    ''' keys, each paired with a display value. The display value comes from aHash when it has an
    ''' entry for the row's key, otherwise from the row's Title. For example, a row with key 7 uses
    ''' aHash.Items("7").value if aHash contains "7".
    ''' </summary>
    Public Function ToPreviewBags(ByRef dsStatusBar As DataSet, _
            Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, _
            Optional ByVal TableIndex As Integer = 0, _
            Optional ByVal DefaultProperty As String = Nothing, _
            Optional ByVal DisplayProperty As String = Nothing) As Hashtable

        Dim rValue As Hashtable = New Hashtable()

        ' A missing DataSet gives an empty Hashtable, not Nothing, so callers can loop over the
        ' result directly.
        If dsStatusBar Is Nothing Then Return rValue

        Try

            Dim aView As DataView = New DataView(dsStatusBar.Tables(TableIndex))
            For Each aRow As DataRowView In aView

                Dim pbBag As beldaVan.Core.Support.PropertyBag

                ' This path returns Nothing rather than an empty table, and any bags already built
                ' for earlier rows are dropped.
                If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                pbBag.Properties.Item("IDStatusBar").InitializeValues(aRow("IDStatusBar"))
                pbBag.Properties.Item("CreatedByUsersID").InitializeValues(aRow("CreatedByUsersID"))
                pbBag.Properties.Item("CreatedDate").InitializeValues(aRow("CreatedDate"))
                pbBag.Properties.Item("Title").InitializeValues(aRow("Title"))
                pbBag.Properties.Item("PortalID").InitializeValues(aRow("PortalID"))
                pbBag.Properties.Item("Release").InitializeValues(aRow("Release"))
                pbBag.Properties.Item("AppendVars").InitializeValues(aRow("AppendVars"))
                pbBag.Properties.Item("LastUpdated").InitializeValues(aRow("LastUpdated"))
                pbBag.Properties.Item("BackgroundImage").InitializeValues(aRow("BackgroundImage"))
                pbBag.Properties.Item("CssClass").InitializeValues(aRow("CssClass"))
                pbBag.Properties.Item("BackgroundColor").InitializeValues(aRow("BackgroundColor"))
                pbBag.Properties.Item("xWidth").InitializeValues(aRow("xWidth"))
                pbBag.Properties.Item("xHeight").InitializeValues(aRow("xHeight"))
                pbBag.Properties.Item("CellPadding").InitializeValues(aRow("CellPadding"))
                pbBag.Properties.Item("CellSpacing").InitializeValues(aRow("CellSpacing"))
                pbBag.Properties.Item("Border").InitializeValues(aRow("Border"))

                ' AndAlso keeps ContainsKey from running when aHash is Nothing. Both the lookup
                ' and the read use the key converted to a string with CStr.
                If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(aRow("IDStatusBar"))) Then
                    rValue.Add(pbBag, aHash.Items(CStr(aRow("IDStatusBar"))).value)
                Else
                    rValue.Add(pbBag, aRow("Title"))
                End If
            Next

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' After an exception the partial results are replaced by a new empty Hashtable, so the
            ' caller sees either every row or none.
            rValue = New Hashtable
        End Try

        Return rValue

    End Function

    ''' <summary>
    ''' Copies bag values into this instance, or into objStatusBar when one is passed or created.
    ''' The two targets behave differently. This instance's fields are written directly, with no
    ''' change tracking. objStatusBar is updated through its property setters, so each changed value
    ''' goes through PropertyChange, can be vetoed, marks that object dirty and calls Validate.
    ''' </summary>
    Public Function FromPropertyBag(ByRef pbStatusBar As beldaVan.Core.Support.PropertyBag, _
            Optional ByRef objStatusBar As StatusBar = Nothing, _
            Optional ByVal CreateIfNothing As Boolean = False) As Boolean

        If pbStatusBar Is Nothing Then Return False

        Dim rValue As Boolean = True

        Try

            ' With CreateIfNothing True and no object passed, a new StatusBar is created and
            ' handed back through the ByRef argument. The bag is then written into that new
            ' object, never into this instance. And evaluates both operands here, which has no
            ' side effect.
            If CreateIfNothing And objStatusBar Is Nothing Then objStatusBar = New StatusBar()

            If objStatusBar Is Nothing Then

                _IDStatusBar = pbStatusBar.Properties.Item("IDStatusBar").Value
                ' CreatedByUsersID and PortalID are read through RawValue.ToInt32. The other
                ' entries use Value with an implicit conversion to the field type.
                _CreatedByUsersID = pbStatusBar.Properties.Item("CreatedByUsersID").RawValue.ToInt32
                _CreatedDate = pbStatusBar.Properties.Item("CreatedDate").Value
                _Title = pbStatusBar.Properties.Item("Title").Value
                _PortalID = pbStatusBar.Properties.Item("PortalID").RawValue.ToInt32
                _Release = pbStatusBar.Properties.Item("Release").Value
                _AppendVars = pbStatusBar.Properties.Item("AppendVars").Value
                _LastUpdated = pbStatusBar.Properties.Item("LastUpdated").Value
                _BackgroundImage = pbStatusBar.Properties.Item("BackgroundImage").Value
                _CssClass = pbStatusBar.Properties.Item("CssClass").Value
                _BackgroundColor = pbStatusBar.Properties.Item("BackgroundColor").Value
                _xWidth = pbStatusBar.Properties.Item("xWidth").Value
                _xHeight = pbStatusBar.Properties.Item("xHeight").Value
                _CellPadding = pbStatusBar.Properties.Item("CellPadding").Value
                _CellSpacing = pbStatusBar.Properties.Item("CellSpacing").Value
                _Border = pbStatusBar.Properties.Item("Border").Value

            Else

                ' Assigning IDStatusBar goes through the ID setter. If that key change is vetoed,
                ' the object keeps its previous key while the remaining fields are still copied.
                objStatusBar.IDStatusBar = pbStatusBar.Properties.Item("IDStatusBar").Value
                objStatusBar.CreatedByUsersID = pbStatusBar.Properties.Item("CreatedByUsersID").RawValue.ToInt32
                objStatusBar.CreatedDate = pbStatusBar.Properties.Item("CreatedDate").Value
                objStatusBar.Title = pbStatusBar.Properties.Item("Title").Value
                objStatusBar.PortalID = pbStatusBar.Properties.Item("PortalID").RawValue.ToInt32
                objStatusBar.Release = pbStatusBar.Properties.Item("Release").Value
                objStatusBar.AppendVars = pbStatusBar.Properties.Item("AppendVars").Value
                objStatusBar.LastUpdated = pbStatusBar.Properties.Item("LastUpdated").Value
                objStatusBar.BackgroundImage = pbStatusBar.Properties.Item("BackgroundImage").Value
                objStatusBar.CssClass = pbStatusBar.Properties.Item("CssClass").Value
                objStatusBar.BackgroundColor = pbStatusBar.Properties.Item("BackgroundColor").Value
                objStatusBar.xWidth = pbStatusBar.Properties.Item("xWidth").Value
                objStatusBar.xHeight = pbStatusBar.Properties.Item("xHeight").Value
                objStatusBar.CellPadding = pbStatusBar.Properties.Item("CellPadding").Value
                objStatusBar.CellSpacing = pbStatusBar.Properties.Item("CellSpacing").Value
                objStatusBar.Border = pbStatusBar.Properties.Item("Border").Value

            End If

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' A failure partway leaves whichever fields were already written in place; returning
            ' False does not undo them.
            rValue = False
        End Try

        Return rValue

    End Function

    ''' <summary>
    ''' Every name looked up in Properties here must be one that LoadProperties registers, and each
    ''' spec name must match the keys used with Item in the To and From bag methods.
    ''' </summary>
    Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, _
                        Optional ByVal DefaultProperty As String = Nothing, _
                        Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        Try

            ' A new bag is created on every call and stored in the caller's ByRef variable before
            ' any spec is added. On failure, that variable is therefore first replaced and then
            ' set to Nothing by the Catch.
            pbBag = New beldaVan.Core.Support.PropertyBag

            ' The title, category and description of each spec come from the Properties entry with
            ' the same name. A label changed there shows in both this bag and the preview bag.
            Dim pbSpec As beldaVan.Core.Support.PropertySpec = New beldaVan.Core.Support.PropertySpec("IDStatusBar", Properties("IDStatusBar").Title, GetType(Integer), Properties("IDStatusBar").Category, Properties("IDStatusBar").Description)
            ' IsReadOnly is set here only on the key spec; every other spec in this bag is left as
            ' its constructor made it.
            pbSpec.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            ' DefaultProperty falls back to IDStatusBar when none is given. DisplayProperty is
            ' copied as given, including Nothing.
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDStatusBar"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(pbSpec)
            ' CreatedByUsersID uses PropertyUserSpec, unlike the plain PropertySpec of the other
            ' integers. pbSpec is declared as PropertySpec, so every spec class assigned to it
            ' must be assignable to that type.
            pbSpec = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
            pbBag.Properties.Add(pbSpec)
            ' String fields use PropertyTextSpec with an empty string and a per-field number as
            ' two extra arguments. Each spec is added right after it is built, and the order of
            ' adding sets the order of the bag's Properties.
            pbSpec = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, "", 150)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertyTextSpec("AppendVars", Properties("AppendVars").Title, GetType(String), Properties("AppendVars").Category, Properties("AppendVars").Description, "", 150)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertyTextSpec("BackgroundImage", Properties("BackgroundImage").Title, GetType(String), Properties("BackgroundImage").Category, Properties("BackgroundImage").Description, "", 250)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertyTextSpec("CssClass", Properties("CssClass").Title, GetType(String), Properties("CssClass").Category, Properties("CssClass").Description, "", 50)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertyTextSpec("BackgroundColor", Properties("BackgroundColor").Title, GetType(String), Properties("BackgroundColor").Category, Properties("BackgroundColor").Description, "", 6)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertyTextSpec("xWidth", Properties("xWidth").Title, GetType(String), Properties("xWidth").Category, Properties("xWidth").Description, "", 4)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertyTextSpec("xHeight", Properties("xHeight").Title, GetType(String), Properties("xHeight").Category, Properties("xHeight").Description, "", 4)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertySpec("CellPadding", Properties("CellPadding").Title, GetType(Integer), Properties("CellPadding").Category, Properties("CellPadding").Description)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertySpec("CellSpacing", Properties("CellSpacing").Title, GetType(Integer), Properties("CellSpacing").Category, Properties("CellSpacing").Description)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertySpec("Border", Properties("Border").Title, GetType(Integer), Properties("Border").Category, Properties("Border").Description)
            pbBag.Properties.Add(pbSpec)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Setting the ByRef bag to Nothing is what lets callers detect failure through the Is
            ' Nothing test on the returned bag.
            pbBag = Nothing
        End Try

        Return pbBag

    End Function

    ''' <summary>
    ''' Builds the same sixteen specs as CreatePropertyBag, under the same names, so the To methods
    ''' can fill either bag with the same Item keys. The difference is that string fields use
    ''' PropertyRoleSpec with a True argument, and the read-only state of the whole bag comes from
    ''' IsReadOnly.
    ''' </summary>
    Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, _
                        Optional ByVal IsReadOnly As Boolean = True, _
                        Optional ByVal DefaultProperty As String = Nothing, _
                        Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        Try

            pbBag = New beldaVan.Core.Support.PropertyBag

            Dim pbSpec As beldaVan.Core.Support.PropertySpec = New beldaVan.Core.Support.PropertySpec("IDStatusBar", Properties("IDStatusBar").Title, GetType(Integer), Properties("IDStatusBar").Category, Properties("IDStatusBar").Description)
            pbSpec.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDStatusBar"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
            pbBag.Properties.Add(pbSpec)
            ' Title and the other string fields switch to PropertyRoleSpec here. The
            ' CreatedByUsersID spec stays a PropertyUserSpec, as in the edit bag.
            pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("AppendVars", Properties("AppendVars").Title, GetType(String), Properties("AppendVars").Category, Properties("AppendVars").Description, True)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("BackgroundImage", Properties("BackgroundImage").Title, GetType(String), Properties("BackgroundImage").Category, Properties("BackgroundImage").Description, True)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("CssClass", Properties("CssClass").Title, GetType(String), Properties("CssClass").Category, Properties("CssClass").Description, True)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("BackgroundColor", Properties("BackgroundColor").Title, GetType(String), Properties("BackgroundColor").Category, Properties("BackgroundColor").Description, True)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("xWidth", Properties("xWidth").Title, GetType(String), Properties("xWidth").Category, Properties("xWidth").Description, True)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertyRoleSpec("xHeight", Properties("xHeight").Title, GetType(String), Properties("xHeight").Category, Properties("xHeight").Description, True)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertySpec("CellPadding", Properties("CellPadding").Title, GetType(Integer), Properties("CellPadding").Category, Properties("CellPadding").Description)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertySpec("CellSpacing", Properties("CellSpacing").Title, GetType(Integer), Properties("CellSpacing").Category, Properties("CellSpacing").Description)
            pbBag.Properties.Add(pbSpec)
            pbSpec = New beldaVan.Core.Support.PropertySpec("Border", Properties("Border").Title, GetType(Integer), Properties("Border").Category, Properties("Border").Description)
            pbBag.Properties.Add(pbSpec)
            ' Set after every spec has been added, so the flag covers the fully built bag. The
            ' default True marks the preview read-only, and False leaves the bag's flag cleared.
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
    ''' Registers one PropertyDefinition per field, keyed by the names used for DataSet columns and
    ''' bag specs. A field added to the class needs an entry here as well as in CreateDataset, both
    ''' bag builders, Fill and every To and From method.
    ''' </summary>
    Protected Overrides Sub LoadProperties()

        Properties.Add("IDStatusBar", New beldaVan.Core.Support.PropertyDefinition("IDStatusBar"))
        Properties.Add("CreatedByUsersID", New beldaVan.Core.Support.PropertyDefinition("CreatedByUsersID"))
        Properties.Add("CreatedDate", New beldaVan.Core.Support.PropertyDefinition("CreatedDate"))
        Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title"))
        Properties.Add("PortalID", New beldaVan.Core.Support.PropertyDefinition("PortalID"))
        Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))
        Properties.Add("AppendVars", New beldaVan.Core.Support.PropertyDefinition("AppendVars"))
        Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
        Properties.Add("BackgroundImage", New beldaVan.Core.Support.PropertyDefinition("BackgroundImage"))
        Properties.Add("CssClass", New beldaVan.Core.Support.PropertyDefinition("CssClass"))
        Properties.Add("BackgroundColor", New beldaVan.Core.Support.PropertyDefinition("BackgroundColor"))
        Properties.Add("xWidth", New beldaVan.Core.Support.PropertyDefinition("xWidth"))
        Properties.Add("xHeight", New beldaVan.Core.Support.PropertyDefinition("xHeight"))
        Properties.Add("CellPadding", New beldaVan.Core.Support.PropertyDefinition("CellPadding"))
        Properties.Add("CellSpacing", New beldaVan.Core.Support.PropertyDefinition("CellSpacing"))
        Properties.Add("Border", New beldaVan.Core.Support.PropertyDefinition("Border"))

    End Sub

#End Region

#Region " IConvertible Implementations "

    ''' <summary>
    ''' None of the conversions below use the provider argument. Apart from ToDateTime and this
    ''' method, all of them derive their result from _IDStatusBar.
    ''' </summary>
    Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
        Return TypeCode.Object
    End Function

    Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
        ' True only for a positive key. For example, 12 gives True, while 0, the key of a new
        ' record, or any negative key gives False.
        If _IDStatusBar > 0 Then Return True
        Return False
    End Function

    Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
        ' Convert.ToByte throws OverflowException for keys above 255 or below 0, for example key
        ' 300.
        Return Convert.ToByte(_IDStatusBar)
    End Function

    Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
        ' Converts the key to the character with that code, so 65 gives 'A'. Negative keys or keys
        ' above 65535 throw OverflowException.
        Return Convert.ToChar(_IDStatusBar)
    End Function

    Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
        ' Unlike the other conversions, this returns the LastUpdated timestamp, not the key.
        Return _LastUpdated
    End Function

    Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
        ' Every Integer key fits exactly in a Decimal, so this cannot overflow.
        Return Convert.ToDecimal(_IDStatusBar)
    End Function

    Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
        ' Every Integer key is exactly representable as a Double, so no rounding occurs.
        Return Convert.ToDouble(_IDStatusBar)
    End Function

    Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
        ' Keys outside -32768 to 32767 throw OverflowException, for example 40000.
        Return Convert.ToInt16(_IDStatusBar)
    End Function

    Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
        ' Returns the key directly with no conversion, so it cannot fail.
        Return _IDStatusBar
    End Function

    Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
        ' A widening conversion, so every key converts exactly.
        Return Convert.ToInt64(_IDStatusBar)
    End Function

    Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
        ' Only keys from -128 to 127 convert; key 128 throws OverflowException.
        Return Convert.ToSByte(_IDStatusBar)
    End Function

    Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
        ' Single keeps 24 bits of precision, so large keys may round. For example, 16777217
        ' becomes 16777216.
        Return Convert.ToSingle(_IDStatusBar)
    End Function

    Public Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
        ' Formats the key with the current culture because the provider is not passed on. This
        ' gives the same text as the parameterless ToString.
        Return Convert.ToString(_IDStatusBar)
    End Function

    Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
        ' Delegates to Convert.ChangeType on the key, so the target type must be one an Int32
        ' converts to. For example, GetType(String) gives "42" for key 42, while GetType(Date)
        ' throws InvalidCastException.
        Return Convert.ChangeType(_IDStatusBar, conversionType)
    End Function

    Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
        ' Negative keys and keys above 65535 throw OverflowException.
        Return Convert.ToUInt16(_IDStatusBar)
    End Function

    Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
        ' Negative keys throw OverflowException; every non-negative key fits.
        Return Convert.ToUInt32(_IDStatusBar)
    End Function

    Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
        ' Negative keys throw OverflowException; every non-negative Integer key converts exactly.
        Return Convert.ToUInt64(_IDStatusBar)
    End Function

#End Region

End Class

#End Region

End Namespace
