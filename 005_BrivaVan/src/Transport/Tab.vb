' Tab keeps one record of twenty typed fields and moves it between the object, a DataSet table
' named "Tab" and PropertyBag editors. Property setters skip unchanged values and offer each
' change to the inherited PropertyChange hook. Only if the hook does not handle it do they write
' the field, raise the inherited dirty flag and rerun Validate, while constructors, Fill and the
' From methods aimed at this instance write fields directly. Schema, row copying, LoadProperties
' and both bag builders share one set of column and property names, so a field change must reach
' all of them. IConvertible conversions answer with the record ID, except ToDateTime.
Option Explicit On
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Xml.Serialization
Imports beldaVan.Core.Support
Imports System.ComponentModel
Namespace Transport
    ''' <summary>
    ''' The Serializable and XmlRoot attributes let the record travel both as a serialized object
    ''' and as an XML element named Tab. Because IDTab carries an XmlAttribute while ID is ignored,
    ''' the key appears once in XML, as the IDTab attribute.
    ''' </summary>
    <Serializable(), XmlRoot("Tab")> Public Class Tab
        Inherits beldaVan.Transport.Base
        Implements IConvertible
        ''' <summary>
        ''' Validation here has no conditions: every call marks the record valid, whatever the field
        ''' values are. Constructors, Fill and each changed property call it, so any rule added here
        ''' runs after every one of those writes.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub


#Region " Class Member Declarations "
        ''' <summary>
        ''' Assigning Nothing to an Integer stores 0, so a new Tab starts with ID 0. ToBoolean
        ''' reports that as False, and Equals treats two new records as equal.
        ''' </summary>
        Private _IDTab As Integer = Nothing
        ''' <summary>
        ''' Like the other Integer fields initialised with Nothing, this starts at 0, and that 0 is
        ''' also what ToDataSet writes for an untouched record.
        ''' </summary>
        Private _TabOrder As Integer = Nothing
        Private _PortalID As Integer = Nothing
        ''' <summary>
        ''' String fields start as empty text rather than Nothing, so a new record written by
        ''' ToDataSet gives empty strings, not DBNull, in these columns.
        ''' </summary>
        Private _TabName As String = ""
        Private _MobileTabName As String = ""
        Private _AuthorizedRoles As String = ""
        ''' <summary>
        ''' With no initialiser, this Boolean starts False.
        ''' </summary>
        Private _ShowMobile As Boolean
        Private _TabImgOff As String = ""
        Private _TabImgOn As String = ""
        Private _Release As Integer = Nothing
        Private _TypeType As Integer = Nothing
        Private _MaxItems As Integer = Nothing
        ''' <summary>
        ''' Now is evaluated as each instance is built, so a parameterless Tab carries the local
        ''' time of its creation. The full constructor and Fill overwrite it with the value they are
        ''' given.
        ''' </summary>
        Private _LastUpdated As Date = Now
        Private _GroupsID As Integer = Nothing
        Private _SectionID As Integer = Nothing
        Private _TabCssOff As String = ""
        Private _TabCssOn As String = ""
        Private _DefaultItemCssOff As String = ""
        Private _DefaultItemCssOn As String = ""
        ''' <summary>
        ''' This holds an Integer, not a Boolean, and the DataSet column and bag spec for it are
        ''' typed Int32 to match.
        ''' </summary>
        Private _RequireLogin As Integer = Nothing
#End Region

        ''' <summary>
        ''' The parameterless constructor leaves every field at its initial value. FromDataSet
        ''' relies on it to create each array element before Fill loads the row into that element.
        ''' </summary>
        Public Sub New()
            ' The same text "Tab" is used for the XML root and for the table that CreateDataset
            ' builds.
            MyBase.New("Tab")
            Validate()
        End Sub
        ''' <summary>
        ''' The cache manager is passed ByRef, but only read: it is stored in the inherited Cache
        ''' member and the caller's variable is not reassigned.
        ''' </summary>
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("Tab")
            Cache = aCache
            Validate()
        End Sub
        ''' <summary>
        ''' Values are written straight to the fields, so no PropertyChange call is made and the
        ''' dirty flag is not raised while the record is built.
        ''' </summary>
        Public Sub New(ByVal IDTab As Integer, ByVal TabOrder As Integer, ByVal PortalID As Integer, ByVal TabName As String, ByVal MobileTabName As String, ByVal AuthorizedRoles As String, ByVal ShowMobile As Boolean, ByVal TabImgOff As String, ByVal TabImgOn As String, ByVal Release As Integer, ByVal TypeType As Integer, ByVal MaxItems As Integer, ByVal LastUpdated As Date, ByVal GroupsID As Integer, ByVal SectionID As Integer, ByVal TabCssOff As String, ByVal TabCssOn As String, ByVal DefaultItemCssOff As String, ByVal DefaultItemCssOn As String, ByVal RequireLogin As Integer)
            MyBase.New("Tab")
            _IDTab = IDTab
            _TabOrder = TabOrder
            _PortalID = PortalID
            _TabName = TabName
            _MobileTabName = MobileTabName
            _AuthorizedRoles = AuthorizedRoles
            _ShowMobile = ShowMobile
            _TabImgOff = TabImgOff
            _TabImgOn = TabImgOn
            _Release = Release
            _TypeType = TypeType
            _MaxItems = MaxItems
            _LastUpdated = LastUpdated
            _GroupsID = GroupsID
            _SectionID = SectionID
            _TabCssOff = TabCssOff
            _TabCssOn = TabCssOn
            _DefaultItemCssOff = DefaultItemCssOff
            _DefaultItemCssOn = DefaultItemCssOn
            _RequireLogin = RequireLogin
            Validate()
        End Sub
        ''' <summary>
        ''' Fill overwrites all twenty fields of an existing instance in one call, bypassing the
        ''' property setters. PropertyChange does not run and the dirty flag keeps whatever value it
        ''' had before, so a record loaded this way does not look edited.
        ''' </summary>
        Public Sub Fill(ByVal IDTab As Integer, ByVal TabOrder As Integer, ByVal PortalID As Integer, ByVal TabName As String, ByVal MobileTabName As String, ByVal AuthorizedRoles As String, ByVal ShowMobile As Boolean, ByVal TabImgOff As String, ByVal TabImgOn As String, ByVal Release As Integer, ByVal TypeType As Integer, ByVal MaxItems As Integer, ByVal LastUpdated As Date, ByVal GroupsID As Integer, ByVal SectionID As Integer, ByVal TabCssOff As String, ByVal TabCssOn As String, ByVal DefaultItemCssOff As String, ByVal DefaultItemCssOn As String, ByVal RequireLogin As Integer)
            _IDTab = IDTab
            _TabOrder = TabOrder
            _PortalID = PortalID
            _TabName = TabName
            _MobileTabName = MobileTabName
            _AuthorizedRoles = AuthorizedRoles
            _ShowMobile = ShowMobile
            _TabImgOff = TabImgOff
            _TabImgOn = TabImgOn
            _Release = Release
            _TypeType = TypeType
            _MaxItems = MaxItems
            _LastUpdated = LastUpdated
            _GroupsID = GroupsID
            _SectionID = SectionID
            _TabCssOff = TabCssOff
            _TabCssOn = TabCssOn
            _DefaultItemCssOff = DefaultItemCssOff
            _DefaultItemCssOn = DefaultItemCssOn
            _RequireLogin = RequireLogin
            Validate()
        End Sub
        ''' <summary>
        ''' Declared Overrides, so a call through Object or the base type also returns the ID
        ''' text. IConvertible.ToString below returns the same text.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return _IDTab.ToString
        End Function
        ''' <summary>
        ''' Two Tabs are equal when they have the same exact runtime type and the same IDTab; the
        ''' other nineteen fields are ignored. A record with ID 5 equals any other Tab with ID 5,
        ''' even if their names differ.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' The GetType comparison rejects instances of a derived class, even when the IDs
            ' match, and it rejects Nothing before the cast below could fail.
            If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then Return False
            Return CType(obj, Tab).IDTab = IDTab
        End Function
        ''' <summary>
        ''' ID overrides the base key property and shares the _IDTab field with IDTab. XmlIgnore
        ''' keeps it out of XML, and Browsable(False) hides it from property grids.
        ''' </summary>
        <XmlIgnore(), Browsable(False)> _
        Public Overrides Property ID() As Integer
            Get
                Return _IDTab
            End Get
            Set(ByVal Value As Integer)
                ' Assigning the current value returns at once: the hook is not called, the dirty
                ' flag stays as it is and Validate does not run.
                If Not Value.Equals(_IDTab) Then
                    Dim Handled As Boolean = False '(handled by Default if not by this routine)
                    ' The hook is given the name "IDTab", not "ID", followed by the new value and
                    ' then the old one. Handlers therefore see one name for a key change,
                    ' whichever property made it.
                    PropertyChange(Me, "IDTab", Value, _IDTab, Handled)
                    ' When Handled is True after the hook returns, this setter writes nothing
                    ' itself: the field, the dirty flag and validation stay untouched.
                    If Not Handled Then
                        ' The dirty flag is raised before the field changes and is never cleared
                        ' in this class.
                        _IsDirty = True
                        _IDTab = Value
                        Validate()
                    End If
                End If
            End Set
        End Property
        ''' <summary>
        ''' IDTab is the serialized and bound form of the key. Its getter reads the field directly.
        ''' </summary>
        <DescriptionAttribute("The unique id assigned to the record"), XmlAttribute("IDTab")> Public Property IDTab() As Integer
            Get
                Return _IDTab
            End Get
            Set(ByVal Value As Integer)
                ' Delegating to ID keeps a single change path for the key, so the equality check,
                ' the hook, the dirty flag and Validate all apply whichever property the caller
                ' uses.
                ID = Value
            End Set
        End Property

        <DescriptionAttribute(""), XmlAttribute("TabOrder")> Public Property TabOrder() As Integer
            Get
                Return _TabOrder
            End Get
            Set(ByVal Value As Integer)
                ' Integer fields compare with Equals on the value, so writing 3 over 3 is a no-op,
                ' while writing 0 over 3 counts as a change and is offered to the hook.
                If Not Value.Equals(_TabOrder) Then
                    Dim Handled As Boolean = False '(handled by Default if not by this routine)
                    PropertyChange(Me, "TabOrder", Value, _TabOrder, Handled)
                    If Not Handled Then
                        _IsDirty = True
                        _TabOrder = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <DescriptionAttribute(""), XmlAttribute("PortalID")> Public Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)
                If Not Value.Equals(_PortalID) Then
                    Dim Handled As Boolean = False '(handled by Default if not by this routine)
                    PropertyChange(Me, "PortalID", Value, _PortalID, Handled)
                    If Not Handled Then
                        _IsDirty = True
                        _PortalID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <DescriptionAttribute(""), XmlAttribute("TabName")> Public Property TabName() As String
            Get
                Return _TabName
            End Get
            Set(ByVal Value As String)
                ' The VB "=" operator treats Nothing and an empty string as equal. Assigning
                ' Nothing to a field that holds "" is therefore skipped, and the field keeps ""
                ' rather than becoming Nothing.
                If Not Value = (_TabName) Then
                    Dim Handled As Boolean = False '(handled by Default if not by this routine)
                    PropertyChange(Me, "TabName", Value, _TabName, Handled)
                    If Not Handled Then
                        _IsDirty = True
                        _TabName = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <DescriptionAttribute(""), XmlAttribute("MobileTabName")> Public Property MobileTabName() As String
            Get
                Return _MobileTabName
            End Get
            Set(ByVal Value As String)
                If Not Value = (_MobileTabName) Then
                    Dim Handled As Boolean = False '(handled by Default if not by this routine)
                    PropertyChange(Me, "MobileTabName", Value, _MobileTabName, Handled)
                    If Not Handled Then
                        _IsDirty = True
                        _MobileTabName = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The value is stored as one plain string; nothing in this class splits it or checks it
        ''' against any list of roles.
        ''' </summary>
        <DescriptionAttribute(""), XmlAttribute("AuthorizedRoles")> Public Property AuthorizedRoles() As String
            Get
                Return _AuthorizedRoles
            End Get
            Set(ByVal Value As String)
                If Not Value = (_AuthorizedRoles) Then
                    Dim Handled As Boolean = False '(handled by Default if not by this routine)
                    PropertyChange(Me, "AuthorizedRoles", Value, _AuthorizedRoles, Handled)
                    If Not Handled Then
                        _IsDirty = True
                        _AuthorizedRoles = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <DescriptionAttribute(""), XmlAttribute("ShowMobile")> Public Property ShowMobile() As Boolean
            Get
                Return _ShowMobile
            End Get
            Set(ByVal Value As Boolean)
                ' Boolean.Equals compares the two flags directly, so only a real flip from False
                ' to True, or back, reaches the hook.
                If Not Value.Equals(_ShowMobile) Then
                    Dim Handled As Boolean = False '(handled by Default if not by this routine)
                    PropertyChange(Me, "ShowMobile", Value, _ShowMobile, Handled)
                    If Not Handled Then
                        _IsDirty = True
                        _ShowMobile = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <DescriptionAttribute(""), XmlAttribute("TabImgOff")> Public Property TabImgOff() As String
            Get
                Return _TabImgOff
            End Get
            Set(ByVal Value As String)
                If Not Value = (_TabImgOff) Then
                    Dim Handled As Boolean = False '(handled by Default if not by this routine)
                    PropertyChange(Me, "TabImgOff", Value, _TabImgOff, Handled)
                    If Not Handled Then
                        _IsDirty = True
                        _TabImgOff = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <DescriptionAttribute(""), XmlAttribute("TabImgOn")> Public Property TabImgOn() As String
            Get
                Return _TabImgOn
            End Get
            Set(ByVal Value As String)
                If Not Value = (_TabImgOn) Then
                    Dim Handled As Boolean = False '(handled by Default if not by this routine)
                    PropertyChange(Me, "TabImgOn", Value, _TabImgOn, Handled)
                    If Not Handled Then
                        _IsDirty = True
                        _TabImgOn = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <DescriptionAttribute(""), XmlAttribute("Release")> Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                If Not Value.Equals(_Release) Then
                    Dim Handled As Boolean = False '(handled by Default if not by this routine)
                    PropertyChange(Me, "Release", Value, _Release, Handled)
                    If Not Handled Then
                        _IsDirty = True
                        _Release = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <DescriptionAttribute(""), XmlAttribute("TypeType")> Public Property TypeType() As Integer
            Get
                Return _TypeType
            End Get
            Set(ByVal Value As Integer)
                If Not Value.Equals(_TypeType) Then
                    Dim Handled As Boolean = False '(handled by Default if not by this routine)
                    PropertyChange(Me, "TypeType", Value, _TypeType, Handled)
                    If Not Handled Then
                        _IsDirty = True
                        _TypeType = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <DescriptionAttribute(""), XmlAttribute("MaxItems")> Public Property MaxItems() As Integer
            Get
                Return _MaxItems
            End Get
            Set(ByVal Value As Integer)
                If Not Value.Equals(_MaxItems) Then
                    Dim Handled As Boolean = False '(handled by Default if not by this routine)
                    PropertyChange(Me, "MaxItems", Value, _MaxItems, Handled)
                    If Not Handled Then
                        _IsDirty = True
                        _MaxItems = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The setter does not stamp the current time. The value changes only when a caller assigns
        ''' a new Date, and Fill, FromDataSet and FromPropertyBag copy the stored value through
        ''' unchanged.
        ''' </summary>
        <DescriptionAttribute("The last time the record was updated"), XmlAttribute("LastUpdated")> Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
                ' Date equality compares ticks, so an assignment that differs by as little as one
                ' tick counts as a change.
                If Not Value.Equals(_LastUpdated) Then
                    Dim Handled As Boolean = False '(handled by Default if not by this routine)
                    PropertyChange(Me, "LastUpdated", Value, _LastUpdated, Handled)
                    If Not Handled Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <DescriptionAttribute(""), XmlAttribute("GroupsID")> Public Property GroupsID() As Integer
            Get
                Return _GroupsID
            End Get
            Set(ByVal Value As Integer)
                If Not Value.Equals(_GroupsID) Then
                    Dim Handled As Boolean = False '(handled by Default if not by this routine)
                    PropertyChange(Me, "GroupsID", Value, _GroupsID, Handled)
                    If Not Handled Then
                        _IsDirty = True
                        _GroupsID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <DescriptionAttribute(""), XmlAttribute("SectionID")> Public Property SectionID() As Integer
            Get
                Return _SectionID
            End Get
            Set(ByVal Value As Integer)
                If Not Value.Equals(_SectionID) Then
                    Dim Handled As Boolean = False '(handled by Default if not by this routine)
                    PropertyChange(Me, "SectionID", Value, _SectionID, Handled)
                    If Not Handled Then
                        _IsDirty = True
                        _SectionID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <DescriptionAttribute(""), XmlAttribute("TabCssOff")> Public Property TabCssOff() As String
            Get
                Return _TabCssOff
            End Get
            Set(ByVal Value As String)
                If Not Value = (_TabCssOff) Then
                    Dim Handled As Boolean = False '(handled by Default if not by this routine)
                    PropertyChange(Me, "TabCssOff", Value, _TabCssOff, Handled)
                    If Not Handled Then
                        _IsDirty = True
                        _TabCssOff = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <DescriptionAttribute(""), XmlAttribute("TabCssOn")> Public Property TabCssOn() As String
            Get
                Return _TabCssOn
            End Get
            Set(ByVal Value As String)
                If Not Value = (_TabCssOn) Then
                    Dim Handled As Boolean = False '(handled by Default if not by this routine)
                    PropertyChange(Me, "TabCssOn", Value, _TabCssOn, Handled)
                    If Not Handled Then
                        _IsDirty = True
                        _TabCssOn = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <DescriptionAttribute(""), XmlAttribute("DefaultItemCssOff")> Public Property DefaultItemCssOff() As String
            Get
                Return _DefaultItemCssOff
            End Get
            Set(ByVal Value As String)
                If Not Value = (_DefaultItemCssOff) Then
                    Dim Handled As Boolean = False '(handled by Default if not by this routine)
                    PropertyChange(Me, "DefaultItemCssOff", Value, _DefaultItemCssOff, Handled)
                    If Not Handled Then
                        _IsDirty = True
                        _DefaultItemCssOff = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <DescriptionAttribute(""), XmlAttribute("DefaultItemCssOn")> Public Property DefaultItemCssOn() As String
            Get
                Return _DefaultItemCssOn
            End Get
            Set(ByVal Value As String)
                If Not Value = (_DefaultItemCssOn) Then
                    Dim Handled As Boolean = False '(handled by Default if not by this routine)
                    PropertyChange(Me, "DefaultItemCssOn", Value, _DefaultItemCssOn, Handled)
                    If Not Handled Then
                        _IsDirty = True
                        _DefaultItemCssOn = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <DescriptionAttribute(""), XmlAttribute("RequireLogin")> Public Property RequireLogin() As Integer
            Get
                Return _RequireLogin
            End Get
            Set(ByVal Value As Integer)
                ' Comparison and storage use the Integer as given; no range of values is enforced
                ' here or in Validate.
                If Not Value.Equals(_RequireLogin) Then
                    Dim Handled As Boolean = False '(handled by Default if not by this routine)
                    PropertyChange(Me, "RequireLogin", Value, _RequireLogin, Handled)
                    If Not Handled Then
                        _IsDirty = True
                        _RequireLogin = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' Shadows hides the base method by name. A call through a variable typed as
        ''' beldaVan.Transport.Base runs the base version, not this one, and the same holds for
        ''' the other Shadows members here. This method returns Nothing when the schema cannot be
        ''' built or a row cannot be added.
        ''' </summary>
        Public Shadows Function ToDataSet(Optional ByRef objTab() As Tab = Nothing) As DataSet
            ' Any exception from building or filling the table is caught, published through
            ' ExceptionManager and turned into the Nothing return at the end.
            Try
                Dim dsTab As DataSet
                ' CreateDataset assigns the new DataSet through its ByRef parameter. When it
                ' returns False, the partly built set is dropped and the method falls through to
                ' return Nothing.
                If CreateDataset(dsTab) Then
                    ' Without an array, the table gets exactly one row copied from this instance's
                    ' fields. With an array, it gets one row per element and this instance's own
                    ' values are not written.
                    If objTab Is Nothing Then
                        Dim rowTab As DataRow = dsTab.Tables("Tab").NewRow()
                        rowTab("IDTab") = _IDTab
                        rowTab("TabOrder") = _TabOrder
                        rowTab("PortalID") = _PortalID
                        rowTab("TabName") = _TabName
                        rowTab("MobileTabName") = _MobileTabName
                        rowTab("AuthorizedRoles") = _AuthorizedRoles
                        rowTab("ShowMobile") = _ShowMobile
                        rowTab("TabImgOff") = _TabImgOff
                        rowTab("TabImgOn") = _TabImgOn
                        rowTab("Release") = _Release
                        rowTab("TypeType") = _TypeType
                        rowTab("MaxItems") = _MaxItems
                        rowTab("LastUpdated") = _LastUpdated
                        rowTab("GroupsID") = _GroupsID
                        rowTab("SectionID") = _SectionID
                        rowTab("TabCssOff") = _TabCssOff
                        rowTab("TabCssOn") = _TabCssOn
                        rowTab("DefaultItemCssOff") = _DefaultItemCssOff
                        rowTab("DefaultItemCssOn") = _DefaultItemCssOn
                        rowTab("RequireLogin") = _RequireLogin
                        ' The table's primary key is IDTab, so adding a second row with an ID
                        ' already present throws a ConstraintException, which ends in Nothing. For
                        ' example, two array elements that both have ID 0 cause this.
                        dsTab.Tables("Tab").Rows.Add(rowTab)
                    Else
                        ' A zero-length array adds no rows, so the method returns a DataSet whose
                        ' Tab table is empty. An element that is Nothing throws inside the loop
                        ' and the whole call returns Nothing.
                        For Each aTab As Tab In objTab
                            Dim rowTab As DataRow = dsTab.Tables("Tab").NewRow()
                            ' Reading ID here gives the same value as IDTab, since both properties
                            ' return _IDTab.
                            rowTab("IDTab") = aTab.ID
                            rowTab("TabOrder") = aTab.TabOrder
                            rowTab("PortalID") = aTab.PortalID
                            rowTab("TabName") = aTab.TabName
                            rowTab("MobileTabName") = aTab.MobileTabName
                            rowTab("AuthorizedRoles") = aTab.AuthorizedRoles
                            rowTab("ShowMobile") = aTab.ShowMobile
                            rowTab("TabImgOff") = aTab.TabImgOff
                            rowTab("TabImgOn") = aTab.TabImgOn
                            rowTab("Release") = aTab.Release
                            rowTab("TypeType") = aTab.TypeType
                            rowTab("MaxItems") = aTab.MaxItems
                            rowTab("LastUpdated") = aTab.LastUpdated
                            rowTab("GroupsID") = aTab.GroupsID
                            rowTab("SectionID") = aTab.SectionID
                            rowTab("TabCssOff") = aTab.TabCssOff
                            rowTab("TabCssOn") = aTab.TabCssOn
                            rowTab("DefaultItemCssOff") = aTab.DefaultItemCssOff
                            rowTab("DefaultItemCssOn") = aTab.DefaultItemCssOn
                            rowTab("RequireLogin") = aTab.RequireLogin
                            dsTab.Tables("Tab").Rows.Add(rowTab)
                        Next

                    End If
                    ' The DataSet is returned only after every row was added; an exception part
                    ' way through discards the rows already built.
                    Return dsTab
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
            Return Nothing
        End Function


        ''' <summary>
        ''' The method works in two modes. If objTab is Nothing, the first row is loaded into this
        ''' instance. If objTab is any array, even an empty one, it is replaced by a new Tab for
        ''' each row. To get the array mode, a caller must pass a non-Nothing array variable.
        ''' </summary>
        Public Shadows Function FromDataSet(ByRef dsTab As DataSet, Optional ByRef objTab() As Tab = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            ' A missing DataSet returns False without publishing anything, and it leaves this
            ' instance and objTab as they were.
            If dsTab Is Nothing Then Return False
            Dim ret As Boolean = True

            Try
                ' TableIndex picks the table by position. An index with no table throws, the
                ' exception is published and the method returns False. The view shows the table's
                ' current rows, so rows marked deleted are not loaded.
                Dim myDataView As New DataView(dsTab.Tables(TableIndex))
                If myDataView.Count > 0 Then
                    Dim I As Integer = 0
                    Dim rowTab As DataRowView
                    If objTab Is Nothing Then
                        ' Only the first row in view order is read in single mode; any further
                        ' rows are ignored.
                        rowTab = myDataView.Item(0)
                        ' Each column is converted implicitly to its field type. A DBNull in, say,
                        ' TabOrder throws at that line. The fields assigned before it keep their
                        ' new values, the rest keep their old ones, and the call returns False.
                        _IDTab = rowTab("IDTab")
                        _TabOrder = rowTab("TabOrder")
                        _PortalID = rowTab("PortalID")
                        _TabName = rowTab("TabName")
                        _MobileTabName = rowTab("MobileTabName")
                        _AuthorizedRoles = rowTab("AuthorizedRoles")
                        _ShowMobile = rowTab("ShowMobile")
                        _TabImgOff = rowTab("TabImgOff")
                        _TabImgOn = rowTab("TabImgOn")
                        _Release = rowTab("Release")
                        _TypeType = rowTab("TypeType")
                        _MaxItems = rowTab("MaxItems")
                        _LastUpdated = rowTab("LastUpdated")
                        _GroupsID = rowTab("GroupsID")
                        _SectionID = rowTab("SectionID")
                        _TabCssOff = rowTab("TabCssOff")
                        _TabCssOn = rowTab("TabCssOn")
                        _DefaultItemCssOff = rowTab("DefaultItemCssOff")
                        _DefaultItemCssOn = rowTab("DefaultItemCssOn")
                        _RequireLogin = rowTab("RequireLogin")
                    Else
                        ' ReDim without Preserve drops the caller's array contents and sizes it to
                        ' the row count. For a view of 3 rows the result holds indices 0 to 2.
                        ReDim objTab(myDataView.Count - 1)
                        For Each rowTab In myDataView
                            ' Each element is a fresh parameterless Tab, so it gets no cache from
                            ' this instance.
                            objTab(I) = New Tab
                            ' Fill is used instead of the property setters, so the loaded elements
                            ' raise no PropertyChange calls and are not marked dirty.
                            objTab(I).Fill(rowTab("IDTab"), _
                                rowTab("TabOrder"), _
                                rowTab("PortalID"), _
                                rowTab("TabName"), _
                                rowTab("MobileTabName"), _
                                rowTab("AuthorizedRoles"), _
                                rowTab("ShowMobile"), _
                                rowTab("TabImgOff"), _
                                rowTab("TabImgOn"), _
                                rowTab("Release"), _
                                rowTab("TypeType"), _
                                rowTab("MaxItems"), _
                                rowTab("LastUpdated"), _
                                rowTab("GroupsID"), _
                                rowTab("SectionID"), _
                                rowTab("TabCssOff"), _
                                rowTab("TabCssOn"), _
                                rowTab("DefaultItemCssOff"), _
                                rowTab("DefaultItemCssOn"), _
                                rowTab("RequireLogin"))
                            I = I + 1
                        Next
                    End If
                Else
                    ' An empty table clears the caller's array and returns False. In single mode
                    ' this instance keeps all its previous field values.
                    objTab = Nothing
                    ret = False
                End If
            Catch ex As Exception
                ' A failure in array mode leaves objTab holding the elements filled before the
                ' failing row; the later slots stay Nothing.
                ExceptionManager.Publish(ex)
                ret = False
            End Try
            Return ret
        End Function


        ''' <summary>
        ''' The schema built here is the contract for every DataSet path in this class. Column names
        ''' and types must match what ToDataSet writes, and also what FromDataSet and the bag
        ''' methods read by name.
        ''' </summary>
        Public Overloads Function CreateDataset(ByRef dsTab As DataSet) As Boolean
            Dim ret As Boolean = True

            Try
                ' A new DataSet is always created, and the caller's variable is replaced even if
                ' it already held a set.
                dsTab = New DataSet
                Dim tabTab As DataTable = dsTab.Tables.Add("Tab")
                ' The column object is kept so it can become the primary key after the other
                ' columns are added.
                Dim colIDTab As DataColumn = tabTab.Columns.Add("IDTab", System.Type.GetType("System.Int32"))
                tabTab.Columns.Add("TabOrder", System.Type.GetType("System.Int32"))
                tabTab.Columns.Add("PortalID", System.Type.GetType("System.Int32"))
                tabTab.Columns.Add("TabName", System.Type.GetType("System.String"))
                tabTab.Columns.Add("MobileTabName", System.Type.GetType("System.String"))
                tabTab.Columns.Add("AuthorizedRoles", System.Type.GetType("System.String"))
                tabTab.Columns.Add("ShowMobile", System.Type.GetType("System.Boolean"))
                tabTab.Columns.Add("TabImgOff", System.Type.GetType("System.String"))
                tabTab.Columns.Add("TabImgOn", System.Type.GetType("System.String"))
                tabTab.Columns.Add("Release", System.Type.GetType("System.Int32"))
                tabTab.Columns.Add("TypeType", System.Type.GetType("System.Int32"))
                tabTab.Columns.Add("MaxItems", System.Type.GetType("System.Int32"))
                tabTab.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
                tabTab.Columns.Add("GroupsID", System.Type.GetType("System.Int32"))
                tabTab.Columns.Add("SectionID", System.Type.GetType("System.Int32"))
                tabTab.Columns.Add("TabCssOff", System.Type.GetType("System.String"))
                tabTab.Columns.Add("TabCssOn", System.Type.GetType("System.String"))
                tabTab.Columns.Add("DefaultItemCssOff", System.Type.GetType("System.String"))
                tabTab.Columns.Add("DefaultItemCssOn", System.Type.GetType("System.String"))
                tabTab.Columns.Add("RequireLogin", System.Type.GetType("System.Int32"))
                ' Making IDTab the primary key forbids duplicate IDs in the table and lets rows be
                ' looked up by ID through the table's key.
                tabTab.PrimaryKey = New DataColumn() {colIDTab}
            Catch ex As Exception
                ' On failure the caller's variable may hold a partly built DataSet. Callers such
                ' as ToDataSet use only the False result and ignore that set.
                ExceptionManager.Publish(ex)
                ret = False
            End Try
            Return ret
        End Function


        ''' <summary>
        ''' The bag's specs come from CreatePropertyBag. Their values come from objTab when one is
        ''' given, and from this instance's fields when it is not.
        ''' </summary>
        Public Shadows Function ToPropertyBag(Optional ByRef objTab As Tab = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Try
                Dim pBag As PropertyBag
                ' CreatePropertyBag fills pBag through its ByRef parameter and returns Nothing on
                ' failure, and that Nothing is passed straight back to the caller.
                If CreatePropertyBag(pBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                ' This branch reads the private fields directly; the other branch goes through
                ' objTab's public getters, which return the same stored values.
                If objTab Is Nothing Then
                    pBag.Properties("IDTab").InitializeValues(_IDTab)
                    pBag.Properties("TabOrder").InitializeValues(_TabOrder)
                    pBag.Properties("PortalID").InitializeValues(_PortalID)
                    pBag.Properties("TabName").InitializeValues(_TabName)
                    pBag.Properties("MobileTabName").InitializeValues(_MobileTabName)
                    pBag.Properties("AuthorizedRoles").InitializeValues(_AuthorizedRoles)
                    pBag.Properties("ShowMobile").InitializeValues(_ShowMobile)
                    pBag.Properties("TabImgOff").InitializeValues(_TabImgOff)
                    pBag.Properties("TabImgOn").InitializeValues(_TabImgOn)
                    pBag.Properties("Release").InitializeValues(_Release)
                    pBag.Properties("TypeType").InitializeValues(_TypeType)
                    pBag.Properties("MaxItems").InitializeValues(_MaxItems)
                    pBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                    pBag.Properties("GroupsID").InitializeValues(_GroupsID)
                    pBag.Properties("SectionID").InitializeValues(_SectionID)
                    pBag.Properties("TabCssOff").InitializeValues(_TabCssOff)
                    pBag.Properties("TabCssOn").InitializeValues(_TabCssOn)
                    pBag.Properties("DefaultItemCssOff").InitializeValues(_DefaultItemCssOff)
                    pBag.Properties("DefaultItemCssOn").InitializeValues(_DefaultItemCssOn)
                    pBag.Properties("RequireLogin").InitializeValues(_RequireLogin)
                Else
                    pBag.Properties("IDTab").InitializeValues(objTab.IDTab)
                    pBag.Properties("TabOrder").InitializeValues(objTab.TabOrder)
                    pBag.Properties("PortalID").InitializeValues(objTab.PortalID)
                    pBag.Properties("TabName").InitializeValues(objTab.TabName)
                    pBag.Properties("MobileTabName").InitializeValues(objTab.MobileTabName)
                    pBag.Properties("AuthorizedRoles").InitializeValues(objTab.AuthorizedRoles)
                    pBag.Properties("ShowMobile").InitializeValues(objTab.ShowMobile)
                    pBag.Properties("TabImgOff").InitializeValues(objTab.TabImgOff)
                    pBag.Properties("TabImgOn").InitializeValues(objTab.TabImgOn)
                    pBag.Properties("Release").InitializeValues(objTab.Release)
                    pBag.Properties("TypeType").InitializeValues(objTab.TypeType)
                    pBag.Properties("MaxItems").InitializeValues(objTab.MaxItems)
                    pBag.Properties("LastUpdated").InitializeValues(objTab.LastUpdated)
                    pBag.Properties("GroupsID").InitializeValues(objTab.GroupsID)
                    pBag.Properties("SectionID").InitializeValues(objTab.SectionID)
                    pBag.Properties("TabCssOff").InitializeValues(objTab.TabCssOff)
                    pBag.Properties("TabCssOn").InitializeValues(objTab.TabCssOn)
                    pBag.Properties("DefaultItemCssOff").InitializeValues(objTab.DefaultItemCssOff)
                    pBag.Properties("DefaultItemCssOn").InitializeValues(objTab.DefaultItemCssOn)
                    pBag.Properties("RequireLogin").InitializeValues(objTab.RequireLogin)
                End If
                ' Changes later made in the bag are not copied back to the record; FromPropertyBag
                ' does that step.
                Return pBag

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                Return Nothing
            End Try
        End Function


        ''' <summary>
        ''' The values are read from one row of a DataSet table. RowIndex and TableIndex pick the
        ''' row and the table by position, within the view's current rows.
        ''' </summary>
        Public Shadows Function ToPropertyBag(ByRef dsTab As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            ' With no DataSet, the call returns a bag with specs but no seeded values.
            ' DefaultProperty and DisplayProperty are not forwarded there, so the default property
            ' is IDTab and no display property is set.
            If dsTab Is Nothing Then Return CreatePropertyBag(Nothing)

            Dim ret As Boolean = True

            Try
                Dim pBag As PropertyBag
                If CreatePropertyBag(pBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim myDataView As New DataView(dsTab.Tables(TableIndex))
                ' A RowIndex past the last row returns a bag with specs but no seeded values. For
                ' example, RowIndex 2 on a two-row table gives 2 > 2, which is false. A negative
                ' RowIndex passes this check, throws in Item, and the method returns Nothing.
                If myDataView.Count > RowIndex Then
                    Dim rowTab As DataRowView = myDataView.Item(RowIndex)
                    pBag.Properties("IDTab").InitializeValues(rowTab("IDTab"))
                    pBag.Properties("TabOrder").InitializeValues(rowTab("TabOrder"))
                    pBag.Properties("PortalID").InitializeValues(rowTab("PortalID"))
                    pBag.Properties("TabName").InitializeValues(rowTab("TabName"))
                    pBag.Properties("MobileTabName").InitializeValues(rowTab("MobileTabName"))
                    pBag.Properties("AuthorizedRoles").InitializeValues(rowTab("AuthorizedRoles"))
                    pBag.Properties("ShowMobile").InitializeValues(rowTab("ShowMobile"))
                    pBag.Properties("TabImgOff").InitializeValues(rowTab("TabImgOff"))
                    pBag.Properties("TabImgOn").InitializeValues(rowTab("TabImgOn"))
                    pBag.Properties("Release").InitializeValues(rowTab("Release"))
                    pBag.Properties("TypeType").InitializeValues(rowTab("TypeType"))
                    pBag.Properties("MaxItems").InitializeValues(rowTab("MaxItems"))
                    pBag.Properties("LastUpdated").InitializeValues(rowTab("LastUpdated"))
                    pBag.Properties("GroupsID").InitializeValues(rowTab("GroupsID"))
                    pBag.Properties("SectionID").InitializeValues(rowTab("SectionID"))
                    pBag.Properties("TabCssOff").InitializeValues(rowTab("TabCssOff"))
                    pBag.Properties("TabCssOn").InitializeValues(rowTab("TabCssOn"))
                    pBag.Properties("DefaultItemCssOff").InitializeValues(rowTab("DefaultItemCssOff"))
                    pBag.Properties("DefaultItemCssOn").InitializeValues(rowTab("DefaultItemCssOn"))
                    pBag.Properties("RequireLogin").InitializeValues(rowTab("RequireLogin"))
                End If
                ' A missing table or a DBNull that InitializeValues rejects surfaces as an
                ' exception, which is published and returns Nothing.
                Return pBag
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                Return Nothing
            End Try
        End Function


        ''' <summary>
        ''' This mirrors the DataSet form of ToPropertyBag, except that it builds a preview bag
        ''' marked read-only.
        ''' </summary>
        Public Shadows Function ToPreviewBag(ByRef dsTab As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            ' Unlike ToPropertyBag, the no-DataSet path here still forwards DefaultProperty and
            ' DisplayProperty, so the empty bag has the same settings as a filled one.
            If dsTab Is Nothing Then Return CreatePreviewBag(Nothing, True, DefaultProperty, DisplayProperty)

            Dim ret As Boolean = True

            Try
                Dim pBag As PropertyBag
                ' True is passed as IsReadOnly, so a bag returned from here is always marked
                ' read-only.
                If CreatePreviewBag(pBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim myDataView As New DataView(dsTab.Tables(TableIndex))
                ' The same row bounds apply as in ToPropertyBag: an index past the end gives an
                ' unseeded bag, and a negative one returns Nothing.
                If myDataView.Count > RowIndex Then
                    Dim rowTab As DataRowView = myDataView.Item(RowIndex)
                    pBag.Properties("IDTab").InitializeValues(rowTab("IDTab"))
                    pBag.Properties("TabOrder").InitializeValues(rowTab("TabOrder"))
                    pBag.Properties("PortalID").InitializeValues(rowTab("PortalID"))
                    pBag.Properties("TabName").InitializeValues(rowTab("TabName"))
                    pBag.Properties("MobileTabName").InitializeValues(rowTab("MobileTabName"))
                    pBag.Properties("AuthorizedRoles").InitializeValues(rowTab("AuthorizedRoles"))
                    pBag.Properties("ShowMobile").InitializeValues(rowTab("ShowMobile"))
                    pBag.Properties("TabImgOff").InitializeValues(rowTab("TabImgOff"))
                    pBag.Properties("TabImgOn").InitializeValues(rowTab("TabImgOn"))
                    pBag.Properties("Release").InitializeValues(rowTab("Release"))
                    pBag.Properties("TypeType").InitializeValues(rowTab("TypeType"))
                    pBag.Properties("MaxItems").InitializeValues(rowTab("MaxItems"))
                    pBag.Properties("LastUpdated").InitializeValues(rowTab("LastUpdated"))
                    pBag.Properties("GroupsID").InitializeValues(rowTab("GroupsID"))
                    pBag.Properties("SectionID").InitializeValues(rowTab("SectionID"))
                    pBag.Properties("TabCssOff").InitializeValues(rowTab("TabCssOff"))
                    pBag.Properties("TabCssOn").InitializeValues(rowTab("TabCssOn"))
                    pBag.Properties("DefaultItemCssOff").InitializeValues(rowTab("DefaultItemCssOff"))
                    pBag.Properties("DefaultItemCssOn").InitializeValues(rowTab("DefaultItemCssOn"))
                    pBag.Properties("RequireLogin").InitializeValues(rowTab("RequireLogin"))
                End If
                Return pBag
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' This builds one read-only preview bag for every row of the chosen table and returns them
        ''' in a Hashtable. The bags are the keys, and the values are either the row's IDTab or a
        ''' value looked up in aHash by that ID.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsTab As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable

            Dim aHashtable As New Hashtable
            ' A missing DataSet returns an empty Hashtable, not Nothing, so callers can enumerate
            ' the result without a null check in that case.
            If dsTab Is Nothing Then Return aHashtable

            Try
                Dim myDataView As New DataView(dsTab.Tables(TableIndex))
                Dim rowTab As DataRowView
                Dim pBag As PropertyBag
                For Each rowTab In myDataView
                    ' A new bag is made for every row. If a bag cannot be built, the whole call
                    ' returns Nothing and any bags made so far are discarded, whereas an exception
                    ' returns an empty table.
                    If CreatePreviewBag(pBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    pBag.Properties("IDTab").InitializeValues(rowTab("IDTab"))
                    pBag.Properties("TabOrder").InitializeValues(rowTab("TabOrder"))
                    pBag.Properties("PortalID").InitializeValues(rowTab("PortalID"))
                    pBag.Properties("TabName").InitializeValues(rowTab("TabName"))
                    pBag.Properties("MobileTabName").InitializeValues(rowTab("MobileTabName"))
                    pBag.Properties("AuthorizedRoles").InitializeValues(rowTab("AuthorizedRoles"))
                    pBag.Properties("ShowMobile").InitializeValues(rowTab("ShowMobile"))
                    pBag.Properties("TabImgOff").InitializeValues(rowTab("TabImgOff"))
                    pBag.Properties("TabImgOn").InitializeValues(rowTab("TabImgOn"))
                    pBag.Properties("Release").InitializeValues(rowTab("Release"))
                    pBag.Properties("TypeType").InitializeValues(rowTab("TypeType"))
                    pBag.Properties("MaxItems").InitializeValues(rowTab("MaxItems"))
                    pBag.Properties("LastUpdated").InitializeValues(rowTab("LastUpdated"))
                    pBag.Properties("GroupsID").InitializeValues(rowTab("GroupsID"))
                    pBag.Properties("SectionID").InitializeValues(rowTab("SectionID"))
                    pBag.Properties("TabCssOff").InitializeValues(rowTab("TabCssOff"))
                    pBag.Properties("TabCssOn").InitializeValues(rowTab("TabCssOn"))
                    pBag.Properties("DefaultItemCssOff").InitializeValues(rowTab("DefaultItemCssOff"))
                    pBag.Properties("DefaultItemCssOn").InitializeValues(rowTab("DefaultItemCssOn"))
                    pBag.Properties("RequireLogin").InitializeValues(rowTab("RequireLogin"))
                    ' When aHash has an entry for the row's ID, the value stored is that entry's
                    ' value member. Otherwise the ID itself is stored. For example, with rows 4
                    ' and 7 and an aHash holding only 7, the bag for row 4 maps to 4, and the bag
                    ' for row 7 maps to aHash(7).value.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(rowTab("IDTab")) Then
                        aHashtable.Add(pBag, aHash(rowTab("IDTab")).value)
                    Else
                        aHashtable.Add(pBag, rowTab("IDTab"))
                    End If
                Next
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                ' Any exception replaces the partly filled table with a new empty Hashtable, so a
                ' caller never gets rows from before the failure.
                aHashtable = New Hashtable
            End Try
            Return aHashtable
        End Function


        ''' <summary>
        ''' With objTab Nothing and CreateIfNothing False, the bag's values go into this instance's
        ''' fields. Otherwise they go through objTab's public setters. The result is True unless
        ''' pbTab is Nothing or a read throws.
        ''' </summary>
        Public Shadows Function FromPropertyBag(ByRef pbTab As PropertyBag, Optional ByRef objTab As Tab = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            ' A missing bag returns False at once, and neither this instance nor objTab is
            ' touched.
            If pbTab Is Nothing Then Return False
            Dim ret As Boolean = True

            Try
                ' When a new Tab is created here, it is handed back through the ByRef parameter
                ' and filled by the setter branch, while this instance stays unchanged.
                If CreateIfNothing And objTab Is Nothing Then objTab = New Tab
                ' Writing the fields directly skips PropertyChange, the dirty flag and Validate,
                ' so this path loads values without marking the record edited.
                If objTab Is Nothing Then
                    _IDTab = pbTab.Properties("IDTab").Value
                    _TabOrder = pbTab.Properties("TabOrder").Value
                    ' PortalID, GroupsID and SectionID are read as RawValue.ToInt32, while the
                    ' other values use Value; any new field needs the same choice made explicitly.
                    _PortalID = pbTab.Properties("PortalID").RawValue.ToInt32
                    _TabName = pbTab.Properties("TabName").Value
                    _MobileTabName = pbTab.Properties("MobileTabName").Value
                    _AuthorizedRoles = pbTab.Properties("AuthorizedRoles").Value
                    _ShowMobile = pbTab.Properties("ShowMobile").Value
                    _TabImgOff = pbTab.Properties("TabImgOff").Value
                    _TabImgOn = pbTab.Properties("TabImgOn").Value
                    _Release = pbTab.Properties("Release").Value
                    _TypeType = pbTab.Properties("TypeType").Value
                    _MaxItems = pbTab.Properties("MaxItems").Value
                    _LastUpdated = pbTab.Properties("LastUpdated").Value
                    _GroupsID = pbTab.Properties("GroupsID").RawValue.ToInt32
                    _SectionID = pbTab.Properties("SectionID").RawValue.ToInt32
                    _TabCssOff = pbTab.Properties("TabCssOff").Value
                    _TabCssOn = pbTab.Properties("TabCssOn").Value
                    _DefaultItemCssOff = pbTab.Properties("DefaultItemCssOff").Value
                    _DefaultItemCssOn = pbTab.Properties("DefaultItemCssOn").Value
                    _RequireLogin = pbTab.Properties("RequireLogin").Value
                Else
                    ' Assigning through the properties sends every value that differs from
                    ' objTab's current one through PropertyChange. Each change that is not handled
                    ' marks objTab dirty and reruns Validate, one field at a time.
                    objTab.IDTab = pbTab.Properties("IDTab").Value
                    objTab.TabOrder = pbTab.Properties("TabOrder").Value
                    objTab.PortalID = pbTab.Properties("PortalID").RawValue.ToInt32
                    objTab.TabName = pbTab.Properties("TabName").Value
                    objTab.MobileTabName = pbTab.Properties("MobileTabName").Value
                    objTab.AuthorizedRoles = pbTab.Properties("AuthorizedRoles").Value
                    objTab.ShowMobile = pbTab.Properties("ShowMobile").Value
                    objTab.TabImgOff = pbTab.Properties("TabImgOff").Value
                    objTab.TabImgOn = pbTab.Properties("TabImgOn").Value
                    objTab.Release = pbTab.Properties("Release").Value
                    objTab.TypeType = pbTab.Properties("TypeType").Value
                    objTab.MaxItems = pbTab.Properties("MaxItems").Value
                    objTab.LastUpdated = pbTab.Properties("LastUpdated").Value
                    objTab.GroupsID = pbTab.Properties("GroupsID").RawValue.ToInt32
                    objTab.SectionID = pbTab.Properties("SectionID").RawValue.ToInt32
                    objTab.TabCssOff = pbTab.Properties("TabCssOff").Value
                    objTab.TabCssOn = pbTab.Properties("TabCssOn").Value
                    objTab.DefaultItemCssOff = pbTab.Properties("DefaultItemCssOff").Value
                    objTab.DefaultItemCssOn = pbTab.Properties("DefaultItemCssOn").Value
                    objTab.RequireLogin = pbTab.Properties("RequireLogin").Value
                End If

            Catch ex As Exception
                ' A failure part way through leaves the fields assigned before it changed and the
                ' rest untouched, and returns False.
                ExceptionManager.Publish(ex)
                ret = False
            End Try
            Return ret
        End Function


        ''' <summary>
        ''' Each spec's name is the key that ToPropertyBag, ToPreviewBag and FromPropertyBag use
        ''' with pbBag.Properties. Its title, category and description are looked up in the
        ''' definitions that LoadProperties registered under the same name.
        ''' </summary>
        Public Shadows Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Try
                pbBag = New PropertyBag
                Dim spec As PropertySpec
                ' Identity
                spec = New PropertySpec("IDTab", Properties("IDTab").Title, GetType(Integer), Properties("IDTab").Category, Properties("IDTab").Description)
                ' Only the ID spec is marked read-only, so an editor bound to the bag can change
                ' every other field but not the key.
                spec.IsReadOnly = True
                ' DisplayProperty is stored as given, including Nothing; only DefaultProperty gets
                ' a fallback.
                pbBag.DisplayProperty = DisplayProperty
                ' When no default property is named, IDTab becomes the default, so the key is the
                ' property an editor selects first.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDTab"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                ' Specs are added in the same order as the fields, which is the order a bag lists
                ' them when it keeps insertion order.
                pbBag.Properties.Add(spec)
                spec = New PropertySpec("TabOrder", Properties("TabOrder").Title, GetType(Integer), Properties("TabOrder").Category, Properties("TabOrder").Description)
                pbBag.Properties.Add(spec)
                spec = New PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(spec)
                ' The string fields use PropertyTextSpec with True as the extra argument, while
                ' the numeric, Boolean and date fields use a plain PropertySpec.
                spec = New PropertyTextSpec("TabName", Properties("TabName").Title, GetType(String), Properties("TabName").Category, Properties("TabName").Description, True)
                pbBag.Properties.Add(spec)
                spec = New PropertyTextSpec("MobileTabName", Properties("MobileTabName").Title, GetType(String), Properties("MobileTabName").Category, Properties("MobileTabName").Description, True)
                pbBag.Properties.Add(spec)
                ' AuthorizedRoles is the only field built with PropertyRoleSpec; it is still typed
                ' as String.
                spec = New PropertyRoleSpec("AuthorizedRoles", Properties("AuthorizedRoles").Title, GetType(String), Properties("AuthorizedRoles").Category, Properties("AuthorizedRoles").Description, True)
                pbBag.Properties.Add(spec)
                spec = New PropertySpec("ShowMobile", Properties("ShowMobile").Title, GetType(Boolean), Properties("ShowMobile").Category, Properties("ShowMobile").Description)
                pbBag.Properties.Add(spec)
                spec = New PropertyTextSpec("TabImgOff", Properties("TabImgOff").Title, GetType(String), Properties("TabImgOff").Category, Properties("TabImgOff").Description, True)
                pbBag.Properties.Add(spec)
                spec = New PropertyTextSpec("TabImgOn", Properties("TabImgOn").Title, GetType(String), Properties("TabImgOn").Category, Properties("TabImgOn").Description, True)
                pbBag.Properties.Add(spec)
                spec = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(spec)
                spec = New PropertySpec("TypeType", Properties("TypeType").Title, GetType(Integer), Properties("TypeType").Category, Properties("TypeType").Description)
                pbBag.Properties.Add(spec)
                spec = New PropertySpec("MaxItems", Properties("MaxItems").Title, GetType(Integer), Properties("MaxItems").Category, Properties("MaxItems").Description)
                pbBag.Properties.Add(spec)
                spec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(spec)
                spec = New PropertySpec("GroupsID", Properties("GroupsID").Title, GetType(Integer), Properties("GroupsID").Category, Properties("GroupsID").Description)
                pbBag.Properties.Add(spec)
                spec = New PropertySpec("SectionID", Properties("SectionID").Title, GetType(Integer), Properties("SectionID").Category, Properties("SectionID").Description)
                pbBag.Properties.Add(spec)
                spec = New PropertyTextSpec("TabCssOff", Properties("TabCssOff").Title, GetType(String), Properties("TabCssOff").Category, Properties("TabCssOff").Description, True)
                pbBag.Properties.Add(spec)
                spec = New PropertyTextSpec("TabCssOn", Properties("TabCssOn").Title, GetType(String), Properties("TabCssOn").Category, Properties("TabCssOn").Description, True)
                pbBag.Properties.Add(spec)
                spec = New PropertyTextSpec("DefaultItemCssOff", Properties("DefaultItemCssOff").Title, GetType(String), Properties("DefaultItemCssOff").Category, Properties("DefaultItemCssOff").Description, True)
                pbBag.Properties.Add(spec)
                spec = New PropertyTextSpec("DefaultItemCssOn", Properties("DefaultItemCssOn").Title, GetType(String), Properties("DefaultItemCssOn").Category, Properties("DefaultItemCssOn").Description, True)
                pbBag.Properties.Add(spec)
                spec = New PropertySpec("RequireLogin", Properties("RequireLogin").Title, GetType(Integer), Properties("RequireLogin").Category, Properties("RequireLogin").Description)
                pbBag.Properties.Add(spec)
            Catch ex As Exception
                ' On failure the ByRef bag is set to Nothing and Nothing is returned. Callers
                ' check for that value, so a partly built bag never reaches them.
                ExceptionManager.Publish(ex)
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' The specs built here are the same as in CreatePropertyBag. The one difference is the
        ''' final step, which sets the bag's IsReadOnly flag from the parameter, read-only by
        ''' default.
        ''' </summary>
        Public Shadows Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Try
                pbBag = New PropertyBag
                Dim spec As PropertySpec
                ' Identity
                spec = New PropertySpec("IDTab", Properties("IDTab").Title, GetType(Integer), Properties("IDTab").Category, Properties("IDTab").Description)
                ' The key spec is read-only even when IsReadOnly is False for the bag as a whole.
                spec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDTab"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(spec)
                spec = New PropertySpec("TabOrder", Properties("TabOrder").Title, GetType(Integer), Properties("TabOrder").Category, Properties("TabOrder").Description)
                pbBag.Properties.Add(spec)
                spec = New PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(spec)
                spec = New PropertyTextSpec("TabName", Properties("TabName").Title, GetType(String), Properties("TabName").Category, Properties("TabName").Description, True)
                pbBag.Properties.Add(spec)
                spec = New PropertyTextSpec("MobileTabName", Properties("MobileTabName").Title, GetType(String), Properties("MobileTabName").Category, Properties("MobileTabName").Description, True)
                pbBag.Properties.Add(spec)
                spec = New PropertyRoleSpec("AuthorizedRoles", Properties("AuthorizedRoles").Title, GetType(String), Properties("AuthorizedRoles").Category, Properties("AuthorizedRoles").Description, True)
                pbBag.Properties.Add(spec)
                spec = New PropertySpec("ShowMobile", Properties("ShowMobile").Title, GetType(Boolean), Properties("ShowMobile").Category, Properties("ShowMobile").Description)
                pbBag.Properties.Add(spec)
                spec = New PropertyTextSpec("TabImgOff", Properties("TabImgOff").Title, GetType(String), Properties("TabImgOff").Category, Properties("TabImgOff").Description, True)
                pbBag.Properties.Add(spec)
                spec = New PropertyTextSpec("TabImgOn", Properties("TabImgOn").Title, GetType(String), Properties("TabImgOn").Category, Properties("TabImgOn").Description, True)
                pbBag.Properties.Add(spec)
                spec = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(spec)
                spec = New PropertySpec("TypeType", Properties("TypeType").Title, GetType(Integer), Properties("TypeType").Category, Properties("TypeType").Description)
                pbBag.Properties.Add(spec)
                spec = New PropertySpec("MaxItems", Properties("MaxItems").Title, GetType(Integer), Properties("MaxItems").Category, Properties("MaxItems").Description)
                pbBag.Properties.Add(spec)
                spec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(spec)
                spec = New PropertySpec("GroupsID", Properties("GroupsID").Title, GetType(Integer), Properties("GroupsID").Category, Properties("GroupsID").Description)
                pbBag.Properties.Add(spec)
                spec = New PropertySpec("SectionID", Properties("SectionID").Title, GetType(Integer), Properties("SectionID").Category, Properties("SectionID").Description)
                pbBag.Properties.Add(spec)
                spec = New PropertyTextSpec("TabCssOff", Properties("TabCssOff").Title, GetType(String), Properties("TabCssOff").Category, Properties("TabCssOff").Description, True)
                pbBag.Properties.Add(spec)
                spec = New PropertyTextSpec("TabCssOn", Properties("TabCssOn").Title, GetType(String), Properties("TabCssOn").Category, Properties("TabCssOn").Description, True)
                pbBag.Properties.Add(spec)
                spec = New PropertyTextSpec("DefaultItemCssOff", Properties("DefaultItemCssOff").Title, GetType(String), Properties("DefaultItemCssOff").Category, Properties("DefaultItemCssOff").Description, True)
                pbBag.Properties.Add(spec)
                spec = New PropertyTextSpec("DefaultItemCssOn", Properties("DefaultItemCssOn").Title, GetType(String), Properties("DefaultItemCssOn").Category, Properties("DefaultItemCssOn").Description, True)
                pbBag.Properties.Add(spec)
                spec = New PropertySpec("RequireLogin", Properties("RequireLogin").Title, GetType(Integer), Properties("RequireLogin").Category, Properties("RequireLogin").Description)
                pbBag.Properties.Add(spec)
                ' This is done last, so the read-only flag does not apply while specs are still
                ' being added above.
                pbBag.IsReadOnly = IsReadOnly
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' One definition is registered for each field, using the names the bag builders look up.
        ''' Four of them (PortalID, AuthorizedRoles, Release and LastUpdated) are also given a
        ''' title, a description and a category; the rest pass only their name.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Properties.Add("IDTab", New beldaVan.Core.Support.PropertyDefinition("IDTab"))
            Properties.Add("TabOrder", New beldaVan.Core.Support.PropertyDefinition("TabOrder"))
            ' The four arguments here become the title, description and category that
            ' CreatePropertyBag copies into the PortalID spec.
            Properties.Add("PortalID", New beldaVan.Core.Support.PropertyDefinition("PortalID", "Portal", "The portal the item applies too", "Detailed Information"))
            Properties.Add("TabName", New beldaVan.Core.Support.PropertyDefinition("TabName"))
            Properties.Add("MobileTabName", New beldaVan.Core.Support.PropertyDefinition("MobileTabName"))
            Properties.Add("AuthorizedRoles", New beldaVan.Core.Support.PropertyDefinition("AuthorizedRoles", "Authorized Roles", "The roles permitted to view the product item", "Administration"))
            Properties.Add("ShowMobile", New beldaVan.Core.Support.PropertyDefinition("ShowMobile"))
            Properties.Add("TabImgOff", New beldaVan.Core.Support.PropertyDefinition("TabImgOff"))
            Properties.Add("TabImgOn", New beldaVan.Core.Support.PropertyDefinition("TabImgOn"))
            Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
            Properties.Add("TypeType", New beldaVan.Core.Support.PropertyDefinition("TypeType"))
            Properties.Add("MaxItems", New beldaVan.Core.Support.PropertyDefinition("MaxItems"))
            Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
            Properties.Add("GroupsID", New beldaVan.Core.Support.PropertyDefinition("GroupsID"))
            Properties.Add("SectionID", New beldaVan.Core.Support.PropertyDefinition("SectionID"))
            Properties.Add("TabCssOff", New beldaVan.Core.Support.PropertyDefinition("TabCssOff"))
            Properties.Add("TabCssOn", New beldaVan.Core.Support.PropertyDefinition("TabCssOn"))
            Properties.Add("DefaultItemCssOff", New beldaVan.Core.Support.PropertyDefinition("DefaultItemCssOff"))
            Properties.Add("DefaultItemCssOn", New beldaVan.Core.Support.PropertyDefinition("DefaultItemCssOn"))
            Properties.Add("RequireLogin", New beldaVan.Core.Support.PropertyDefinition("RequireLogin"))
        End Sub

        ''' <summary>
        ''' Reporting TypeCode.Object tells code that branches on the type code to treat a Tab as a
        ''' general object, not as a number, even though the numeric conversions below return the
        ''' ID.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        ''' <summary>
        ''' Only a positive ID converts to True. A new record with ID 0, or any negative ID,
        ''' converts to False.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            If _IDTab > 0 Then Return True Else Return False
        End Function

        ''' <summary>
        ''' Convert.ToByte throws OverflowException for IDs outside 0 to 255. For example, an ID of
        ''' 300 fails instead of wrapping.
        ''' </summary>
        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            Return Convert.ToByte(_IDTab)
        End Function

        ''' <summary>
        ''' The ID is taken as a character code. Convert.ToChar throws OverflowException for
        ''' negative IDs and for those above 65535.
        ''' </summary>
        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            Return Convert.ToChar(_IDTab)
        End Function

        ''' <summary>
        ''' This is the only conversion that does not use the ID: it returns the LastUpdated field
        ''' and ignores the provider.
        ''' </summary>
        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
            Return _LastUpdated
        End Function

        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDTab)
        End Function

        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            ' Every Int32 fits exactly in a Double, so this conversion cannot lose precision or
            ' throw.
            Return Convert.ToDouble(_IDTab)
        End Function

        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            ' Convert.ToInt16 throws OverflowException for IDs outside -32768 to 32767.
            Return Convert.ToInt16(_IDTab)
        End Function

        ''' <summary>
        ''' The ID is returned as stored, so code that converts a Tab to Int32 through Convert or
        ''' IConvertible gets its key.
        ''' </summary>
        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            Return _IDTab
        End Function

        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(_IDTab)
        End Function

        ''' <summary>
        ''' Convert.ToSByte accepts only -128 to 127, so an ID such as 200 throws OverflowException.
        ''' </summary>
        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            Return Convert.ToSByte(_IDTab)
        End Function

        ''' <summary>
        ''' Single holds 24 bits of precision, so IDs above 16,777,216 may round. For example,
        ''' 16,777,217 becomes 16,777,216.
        ''' </summary>
        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            Return Convert.ToSingle(_IDTab)
        End Function

        ''' <summary>
        ''' The provider is ignored, and the ID text comes from Convert.ToString on the Integer.
        ''' </summary>
        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            Return Convert.ToString(_IDTab)
        End Function

        ''' <summary>
        ''' The ID is passed to Convert.ChangeType without the provider. Asking for String gives the
        ''' ID text, and a target type that Int32 cannot convert to throws InvalidCastException.
        ''' </summary>
        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            Return Convert.ChangeType(_IDTab, conversionType)
        End Function

        ''' <summary>
        ''' Unsigned conversions throw OverflowException for any negative ID, and ToUInt16 also
        ''' throws for IDs above 65535.
        ''' </summary>
        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            Return Convert.ToUInt16(_IDTab)
        End Function

        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            ' Negative IDs throw OverflowException; zero and every positive ID convert unchanged.
            Return Convert.ToUInt32(_IDTab)
        End Function

        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            ' As with the other unsigned conversions, a negative ID throws OverflowException and
            ' every other ID keeps its value.
            Return Convert.ToUInt64(_IDTab)
        End Function

    End Class

End Namespace
