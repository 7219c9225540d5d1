' Holds one applet record as a serializable transfer object and moves its twenty values between
' private fields, DataSet rows and PropertyBag editors. Each public setter follows one path: it
' ignores an unchanged value, offers the change to PropertyChange with a Cancel flag, then marks
' the object dirty, stores the value and calls Validate. The constructors, Fill and the own-field
' branches of FromDataSet and FromPropertyBag write the fields directly and skip that path. The
' DataSet methods rely on CreateDataset for the table layout. The bag methods rely on
' CreatePropertyBag or CreatePreviewBag, which read titles, categories and descriptions from the
' Properties entries that LoadProperties registers. The IConvertible members reduce the object to
' its IDApplet value, except ToDateTime, which returns LastUpdated.
Imports System.Text
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports beldaVan.Core.Support
Imports beldaVan.Cache


Namespace Transport
''' <summary>
''' Serializable allows binary serialization, and XmlRoot names the XML element Applet. Every data
''' property carries XmlAttribute, so XmlSerializer writes each value as an attribute of that one
''' element. ID is excluded through XmlIgnore, which leaves IDApplet as the only attribute carrying
''' the key.
''' </summary>
<Serializable()> <XmlRootAttribute("Applet")> _
Public Class Applet
    Inherits beldaVan.Transport.Base
    Implements IConvertible

    ''' <summary>
    ''' In Visual Basic an Integer initialised to Nothing starts at 0. A new object therefore has
    ''' IDApplet 0, which ToBoolean reports as False. Equals also treats it as equal to any other
    ''' unsaved Applet whose ID is still 0.
    ''' </summary>
    Private _IDApplet As Integer = Nothing
    Private _CreatedByUsersID As Integer = Nothing
    ''' <summary>
    ''' An unset creation date defaults to 1 January 1970 rather than Date.MinValue. DataSet rows
    ''' and bags copied from a fresh object carry that date.
    ''' </summary>
    Private _CreatedDate As Date = #1/1/1970#
    ''' <summary>
    ''' String fields start as empty strings rather than Nothing, so an untouched object hands text,
    ''' not Nothing, to ToDataSet and the bag builders.
    ''' </summary>
    Private _Title As String = ""
    Private _Code As String = ""
    Private _Codebase As String = ""
    Private _Archive As String = ""
    Private _AltText As String = ""
    Private _Align As Integer = Nothing
    ''' <summary>
    ''' aHeight and aWidth are held as strings, while hSpace and vSpace are Integers. The DataSet
    ''' columns and bag specs keep the same split, so no numeric parsing of the two string sizes
    ''' happens anywhere in this class.
    ''' </summary>
    Private _aHeight As String = ""
    Private _aWidth As String = ""
    Private _hSpace As Integer = Nothing
    Private _vSpace As Integer = Nothing
    ''' <summary>
    ''' MayScript has no initializer, so it starts as False.
    ''' </summary>
    Private _MayScript As Boolean
    Private _aName As String = ""
    Private _PortalID As Integer = Nothing
    Private _Release As Integer = Nothing
    ''' <summary>
    ''' Now is evaluated as each instance is created, so an object made with a short constructor
    ''' starts with its construction time. The full constructor and Fill overwrite it with the value
    ''' they are given.
    ''' </summary>
    Private _LastUpdated As Date = Now
    Private _JavaTypeID As Integer = Nothing
    Private _SuggestedFlag As Integer = Nothing

    ' Constructors
    Public Overrides Sub Validate()
        ' Every constructor, Fill and every accepted setter ends by calling this method. It sets
        ' the inherited _Valid flag to True without checking any field, and this override never
        ' sets it to False.
        _Valid = True
    End Sub
    ''' <summary>
    ''' XmlSerializer needs a public parameterless constructor. FromDataSet and FromPropertyBag also
    ''' use this one to create new instances, which are left without a Cache.
    ''' </summary>
    Public Sub New()
        MyBase.New("Applet")
        Validate()
    End Sub
    ''' <summary>
    ''' Stores the given CacheManager in the inherited Cache member. The parameter is ByRef but is
    ''' never reassigned, so the caller's variable is left unchanged.
    ''' </summary>
    Public Sub New(ByRef aCache As CacheManager)
        MyBase.New("Applet")
        Cache = aCache
        Validate()
    End Sub
    ''' <summary>
    ''' Assigns every field straight from the arguments, so this code neither raises PropertyChange
    ''' nor sets _IsDirty. The parameter order matches Fill and the column order built by
    ''' CreateDataset.
    ''' </summary>
    Public Sub New(ByVal IDApplet As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal Code As String, ByVal Codebase As String, ByVal Archive As String, ByVal AltText As String, ByVal Align As Integer, ByVal aHeight As String, ByVal aWidth As String, ByVal hSpace As Integer, ByVal vSpace As Integer, ByVal MayScript As Boolean, ByVal aName As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal JavaTypeID As Integer, ByVal SuggestedFlag As Integer)
        MyBase.New("Applet")
        Me._IDApplet = IDApplet
        Me._CreatedByUsersID = CreatedByUsersID
        Me._CreatedDate = CreatedDate
        Me._Title = Title
        Me._Code = Code
        Me._Codebase = Codebase
        Me._Archive = Archive
        Me._AltText = AltText
        Me._Align = Align
        Me._aHeight = aHeight
        Me._aWidth = aWidth
        Me._hSpace = hSpace
        Me._vSpace = vSpace
        Me._MayScript = MayScript
        Me._aName = aName
        Me._PortalID = PortalID
        Me._Release = Release
        Me._LastUpdated = LastUpdated
        Me._JavaTypeID = JavaTypeID
        Me._SuggestedFlag = SuggestedFlag
        Validate()
    End Sub

    ' Refill the object
    Public Sub Fill(ByVal IDApplet As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal Code As String, ByVal Codebase As String, ByVal Archive As String, ByVal AltText As String, ByVal Align As Integer, ByVal aHeight As String, ByVal aWidth As String, ByVal hSpace As Integer, ByVal vSpace As Integer, ByVal MayScript As Boolean, ByVal aName As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal JavaTypeID As Integer, ByVal SuggestedFlag As Integer)
        ' Reloads an existing instance in place, taking the same twenty values in the same order
        ' as the full constructor and likewise bypassing PropertyChange and the dirty flag.
        ' FromDataSet calls it for each array element, and each Object cell from the row is
        ' implicitly converted to the parameter type at the call.
        Me._IDApplet = IDApplet
        Me._CreatedByUsersID = CreatedByUsersID
        Me._CreatedDate = CreatedDate
        Me._Title = Title
        Me._Code = Code
        Me._Codebase = Codebase
        Me._Archive = Archive
        Me._AltText = AltText
        Me._Align = Align
        Me._aHeight = aHeight
        Me._aWidth = aWidth
        Me._hSpace = hSpace
        Me._vSpace = vSpace
        Me._MayScript = MayScript
        Me._aName = aName
        Me._PortalID = PortalID
        Me._Release = Release
        Me._LastUpdated = LastUpdated
        Me._JavaTypeID = JavaTypeID
        Me._SuggestedFlag = SuggestedFlag
        Validate()
    End Sub

    ' Casts
    ' No single DSMs declared 
    ' No single Collection DSMs declared 
    ' No single Many-to-one DSMs declared 
    ' No single Round Trip DSMs declared 
    ' No single Single lookup DSMs declared 
    Public Overrides Function ToString() As String
        ' Returns only the key as text. For example, an Applet with IDApplet 42 becomes the string
        ' 42 wherever the object is shown or concatenated.
        Return Me._IDApplet.ToString
    End Function
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Two Applets are equal when their runtime types match exactly and their IDApplet values
        ' match, and all other fields are ignored. An instance of a derived type therefore never
        ' equals a plain Applet, and two unsaved objects that both still hold ID 0 compare equal.
        If (obj Is Nothing OrElse Me.GetType() IsNot obj.GetType()) Then
            Return False
        Else
            ' The cast cannot fail, because the type test above has already ensured that obj is
            ' exactly an Applet.
            Return CType(obj, Applet).IDApplet = Me.IDApplet
        End If
    End Function

    ' Primary key
    <Browsable(False)> _
      <XmlIgnore()> _
      Public Overrides Property ID() As Integer
        Get
            ' ID overrides the base key property and reads the same field as IDApplet. It is
            ' hidden from property grids by Browsable(False) and from XML by XmlIgnore.
            Return Me._IDApplet
        End Get
        Set(ByVal Value As Integer)
            ' Because of this guard, assigning the current value raises no PropertyChange and
            ' leaves _IsDirty untouched.
            If Value <> Me._IDApplet Then
                Dim Cancel As Boolean = False
                ' The change is reported under the name IDApplet, not ID, with the new value
                ' passed before the old one. The field is written only if Cancel is still False
                ' after this call. Otherwise the field, the dirty flag and validity all stay as
                ' they were.
                PropertyChange(Me, "IDApplet", Value, Me._IDApplet, Cancel)
                If Not Cancel Then
                    ' The dirty flag is set before the value is stored, and nothing in this class
                    ' ever clears it again.
                    Me._IsDirty = True
                    Me._IDApplet = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Serialized as the IDApplet attribute. Its setter goes through ID, so XML deserialization
    ''' also raises PropertyChange for a non-zero key.
    ''' </summary>
    <XmlAttribute("IDApplet")> _
    <Description("The unique id assigned to the record")> _
      Public Property IDApplet() As Integer
        Get
            Return Me._IDApplet
        End Get
        Set(ByVal Value As Integer)
            ' Routing through ID gives IDApplet and ID one shared change path and one notification
            ' name.
            ID = Value
        End Set
    End Property

    ''' <summary>
    ''' CreatedByUsersID is the only field built as a PropertyUserSpec in both bag builders.
    ''' FromPropertyBag reads it through RawValue.ToInt32 instead of Value.
    ''' </summary>
    <XmlAttribute("CreatedByUsersID")> _
    <Description("")> _
      Public Property CreatedByUsersID() As Integer
        Get
            Return Me._CreatedByUsersID
        End Get
        Set(ByVal Value As Integer)
            ' This is the same guarded pattern as in ID. An unchanged value is ignored. Otherwise
            ' PropertyChange can veto the change through Cancel before the dirty flag, the field
            ' and validity are updated.
            If Value <> Me._CreatedByUsersID Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "CreatedByUsersID", Value, Me._CreatedByUsersID, Cancel)
                If Not Cancel Then
                    Me._IsDirty = True
                    Me._CreatedByUsersID = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' The date travels as a DateTime column in CreateDataset and a DateTime-typed spec in both
    ''' bags.
    ''' </summary>
    <XmlAttribute("CreatedDate")> _
    <Description("")> _
    Public Property CreatedDate() As Date
        Get
            Return Me._CreatedDate
        End Get
        Set(ByVal Value As Date)
            ' Dates are compared to the tick, so a value that differs only by milliseconds still
            ' counts as a change and raises PropertyChange.
            If Value <> Me._CreatedDate Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "CreatedDate", Value, Me._CreatedDate, Cancel)
                If Not Cancel Then
                    Me._IsDirty = True
                    Me._CreatedDate = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Title also serves as the display text ToPreviewBags stores for a row when aHash has no entry
    ''' for that row's key.
    ''' </summary>
    <XmlAttribute("Title")> _
    <Description("")> _
    Public Property Title() As String
        Get
            Return Me._Title
        End Get
        Set(ByVal Value As String)
            ' Visual Basic's <> on strings treats Nothing as equal to an empty string. Assigning
            ' Nothing to an empty Title is therefore ignored and raises no PropertyChange.
            If Value <> Me._Title Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "Title", Value, Me._Title, Cancel)
                If Not Cancel Then
                    Me._IsDirty = True
                    Me._Title = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Code, Codebase, Archive, AltText, aHeight, aWidth, aName and Title are PropertyTextSpec
    ''' entries in CreatePropertyBag and PropertyRoleSpec entries in CreatePreviewBag.
    ''' </summary>
    <XmlAttribute("Code")> _
    <Description("")> _
    Public Property Code() As String
        Get
            Return Me._Code
        End Get
        Set(ByVal Value As String)
            If Value <> Me._Code Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "Code", Value, Me._Code, Cancel)
                If Not Cancel Then
                    Me._IsDirty = True
                    Me._Code = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' The value is stored as given, and no check on its content is made here or in Validate.
    ''' </summary>
    <XmlAttribute("Codebase")> _
    <Description("")> _
    Public Property Codebase() As String
        Get
            Return Me._Codebase
        End Get
        Set(ByVal Value As String)
            If Value <> Me._Codebase Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "Codebase", Value, Me._Codebase, Cancel)
                If Not Cancel Then
                    Me._IsDirty = True
                    Me._Codebase = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    <XmlAttribute("Archive")> _
    <Description("")> _
    Public Property Archive() As String
        Get
            Return Me._Archive
        End Get
        Set(ByVal Value As String)
            If Value <> Me._Archive Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "Archive", Value, Me._Archive, Cancel)
                If Not Cancel Then
                    Me._IsDirty = True
                    Me._Archive = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    <XmlAttribute("AltText")> _
    <Description("")> _
    Public Property AltText() As String
        Get
            Return Me._AltText
        End Get
        Set(ByVal Value As String)
            If Value <> Me._AltText Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "AltText", Value, Me._AltText, Cancel)
                If Not Cancel Then
                    Me._IsDirty = True
                    Me._AltText = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Align is an Integer. It maps to an Int32 column and to a plain PropertySpec in both bag
    ''' builders.
    ''' </summary>
    <XmlAttribute("Align")> _
    <Description("")> _
    Public Property Align() As Integer
        Get
            Return Me._Align
        End Get
        Set(ByVal Value As Integer)
            If Value <> Me._Align Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "Align", Value, Me._Align, Cancel)
                If Not Cancel Then
                    Me._IsDirty = True
                    Me._Align = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Any text is accepted, because the field, the DataSet column and both bag specs are all typed
    ''' as String.
    ''' </summary>
    <XmlAttribute("aHeight")> _
    <Description("")> _
    Public Property aHeight() As String
        Get
            Return Me._aHeight
        End Get
        Set(ByVal Value As String)
            If Value <> Me._aHeight Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "aHeight", Value, Me._aHeight, Cancel)
                If Not Cancel Then
                    Me._IsDirty = True
                    Me._aHeight = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    <XmlAttribute("aWidth")> _
    <Description("")> _
    Public Property aWidth() As String
        Get
            Return Me._aWidth
        End Get
        Set(ByVal Value As String)
            If Value <> Me._aWidth Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "aWidth", Value, Me._aWidth, Cancel)
                If Not Cancel Then
                    Me._IsDirty = True
                    Me._aWidth = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' hSpace and vSpace start at 0 and are plain Int32 specs in both bags, so the bags apply no
    ''' range of their own.
    ''' </summary>
    <XmlAttribute("hSpace")> _
    <Description("")> _
    Public Property hSpace() As Integer
        Get
            Return Me._hSpace
        End Get
        Set(ByVal Value As Integer)
            If Value <> Me._hSpace Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "hSpace", Value, Me._hSpace, Cancel)
                If Not Cancel Then
                    Me._IsDirty = True
                    Me._hSpace = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    <XmlAttribute("vSpace")> _
    <Description("")> _
    Public Property vSpace() As Integer
        Get
            Return Me._vSpace
        End Get
        Set(ByVal Value As Integer)
            If Value <> Me._vSpace Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "vSpace", Value, Me._vSpace, Cancel)
                If Not Cancel Then
                    Me._IsDirty = True
                    Me._vSpace = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' On Booleans, &lt;&gt; means this setter reports a change only on a real flip between True
    ''' and False. The value maps to a Boolean column.
    ''' </summary>
    <XmlAttribute("MayScript")> _
    <Description("")> _
    Public Property MayScript() As Boolean
        Get
            Return Me._MayScript
        End Get
        Set(ByVal Value As Boolean)
            If Value <> Me._MayScript Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "MayScript", Value, Me._MayScript, Cancel)
                If Not Cancel Then
                    Me._IsDirty = True
                    Me._MayScript = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    <XmlAttribute("aName")> _
    <Description("")> _
    Public Property aName() As String
        Get
            Return Me._aName
        End Get
        Set(ByVal Value As String)
            If Value <> Me._aName Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "aName", Value, Me._aName, Cancel)
                If Not Cancel Then
                    Me._IsDirty = True
                    Me._aName = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' FromPropertyBag reads PortalID through RawValue.ToInt32 rather than Value, in both of its
    ''' branches.
    ''' </summary>
    <XmlAttribute("PortalID")> _
    <Description("")> _
    Public Property PortalID() As Integer
        Get
            Return Me._PortalID
        End Get
        Set(ByVal Value As Integer)
            If Value <> Me._PortalID Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "PortalID", Value, Me._PortalID, Cancel)
                If Not Cancel Then
                    Me._IsDirty = True
                    Me._PortalID = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Release is read back from a bag through Value, with an implicit conversion to Integer.
    ''' </summary>
    <XmlAttribute("Release")> _
    <Description("")> _
    Public Property Release() As Integer
        Get
            Return Me._Release
        End Get
        Set(ByVal Value As Integer)
            If Value <> Me._Release Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "Release", Value, Me._Release, Cancel)
                If Not Cancel Then
                    Me._IsDirty = True
                    Me._Release = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' ToDateTime returns this value. Setting any other property does not touch LastUpdated, so a
    ''' caller that wants it current must assign it.
    ''' </summary>
    <XmlAttribute("LastUpdated")> _
    <Description("The last time the record was updated")> _
      Public Property LastUpdated() As Date
        Get
            Return Me._LastUpdated
        End Get
        Set(ByVal Value As Date)
            If Value <> Me._LastUpdated Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "LastUpdated", Value, Me._LastUpdated, Cancel)
                If Not Cancel Then
                    Me._IsDirty = True
                    Me._LastUpdated = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' JavaTypeID is the third property that FromPropertyBag reads through RawValue.ToInt32.
    ''' </summary>
    <XmlAttribute("JavaTypeID")> _
    <Description("")> _
    Public Property JavaTypeID() As Integer
        Get
            Return Me._JavaTypeID
        End Get
        Set(ByVal Value As Integer)
            If Value <> Me._JavaTypeID Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "JavaTypeID", Value, Me._JavaTypeID, Cancel)
                If Not Cancel Then
                    Me._IsDirty = True
                    Me._JavaTypeID = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' SuggestedFlag is an Integer, not a Boolean, in the field, the Int32 column and both bag
    ''' specs.
    ''' </summary>
    <XmlAttribute("SuggestedFlag")> _
    <Description("")> _
    Public Property SuggestedFlag() As Integer
        Get
            Return Me._SuggestedFlag
        End Get
        Set(ByVal Value As Integer)
            If Value <> Me._SuggestedFlag Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "SuggestedFlag", Value, Me._SuggestedFlag, Cancel)
                If Not Cancel Then
                    Me._IsDirty = True
                    Me._SuggestedFlag = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ' Dataset
    Public Overloads Function ToDataSet(Optional ByRef objApplet As Applet() = Nothing) As System.Data.DataSet
        ' Builds a new DataSet with one table through CreateDataset. If objApplet is omitted, the
        ' table gets one row from this object's fields. Otherwise it gets one row per array
        ' element, read through the public getters, and the array itself is not modified. An empty
        ' array yields the table with no rows. Because IDApplet is the primary key, two elements
        ' with the same ID make Rows.Add throw. That failure goes to the handler below, and if
        ' control returns, the method gives Nothing.
        Try
            Dim dsApplet As DataSet
            ' If CreateDataset fails, it has already reported the error, and this method falls
            ' through to return Nothing.
            If CreateDataset(dsApplet) Then
                Dim r As DataRow
                If objApplet Is Nothing Then
                    r = dsApplet.Tables("Applet").NewRow
                    r("IDApplet") = Me._IDApplet
                    r("CreatedByUsersID") = Me._CreatedByUsersID
                    r("CreatedDate") = Me._CreatedDate
                    r("Title") = Me._Title
                    r("Code") = Me._Code
                    r("Codebase") = Me._Codebase
                    r("Archive") = Me._Archive
                    r("AltText") = Me._AltText
                    r("Align") = Me._Align
                    r("aHeight") = Me._aHeight
                    r("aWidth") = Me._aWidth
                    r("hSpace") = Me._hSpace
                    r("vSpace") = Me._vSpace
                    r("MayScript") = Me._MayScript
                    r("aName") = Me._aName
                    r("PortalID") = Me._PortalID
                    r("Release") = Me._Release
                    r("LastUpdated") = Me._LastUpdated
                    r("JavaTypeID") = Me._JavaTypeID
                    r("SuggestedFlag") = Me._SuggestedFlag
                    dsApplet.Tables("Applet").Rows.Add(r)
                Else
                    ' A Nothing element throws a NullReferenceException on its first getter, which
                    ' is handled like any other failure.
                    For Each optApplet As Applet In objApplet
                        r = dsApplet.Tables("Applet").NewRow
                        r("IDApplet") = optApplet.ID
                        r("CreatedByUsersID") = optApplet.CreatedByUsersID
                        r("CreatedDate") = optApplet.CreatedDate
                        r("Title") = optApplet.Title
                        r("Code") = optApplet.Code
                        r("Codebase") = optApplet.Codebase
                        r("Archive") = optApplet.Archive
                        r("AltText") = optApplet.AltText
                        r("Align") = optApplet.Align
                        r("aHeight") = optApplet.aHeight
                        r("aWidth") = optApplet.aWidth
                        r("hSpace") = optApplet.hSpace
                        r("vSpace") = optApplet.vSpace
                        r("MayScript") = optApplet.MayScript
                        r("aName") = optApplet.aName
                        r("PortalID") = optApplet.PortalID
                        r("Release") = optApplet.Release
                        r("LastUpdated") = optApplet.LastUpdated
                        r("JavaTypeID") = optApplet.JavaTypeID
                        r("SuggestedFlag") = optApplet.SuggestedFlag
                        dsApplet.Tables("Applet").Rows.Add(r)
                    Next
                End If
                Return dsApplet
            End If
        Catch ex As Exception
            ' ThrowErrors chooses between handing the exception to RaiseError and publishing it
            ' through the Exception Management Application Block. This block does not rethrow it
            ' itself.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
        End Try
        ' This line is reached after a reported failure or when CreateDataset returned False.
        Return Nothing
    End Function
    ''' <summary>
    ''' Loads data from table TableIndex, which defaults to 0. If objApplet is omitted, only the
    ''' first row is copied, directly into this object's fields, so PropertyChange, the dirty flag
    ''' and Validate are skipped and later rows are ignored. If any array is passed, even an empty
    ''' one, it is resized to the row count and refilled with new Applets through Fill. The method
    ''' returns False for a null DataSet, an empty table or any caught failure, and True otherwise.
    ''' </summary>
    Public Overloads Function FromDataSet(ByRef dsApplet As System.Data.DataSet, Optional ByRef objApplet As Applet() = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
        If dsApplet Is Nothing Then Return False
        Dim DataView As DataView
        Dim rowApplet As DataRowView
        Dim Result As Boolean = True
        Try
            ' A DataView without a filter shows current rows in table order, so rows deleted but
            ' not yet accepted are skipped. An out-of-range TableIndex throws here and ends in the
            ' Catch with a False result.
            DataView = New DataView(dsApplet.Tables(TableIndex))
            If DataView.Count > 0 Then
                Dim Index As Integer = 0
                If objApplet Is Nothing Then
                    rowApplet = DataView.Item(0)
                    ' Each cell is implicitly converted to the field's type. A DBNull cell cannot
                    ' be converted and throws, and any fields assigned before it keep their new
                    ' values.
                    Me._IDApplet = rowApplet("IDApplet")
                    Me._CreatedByUsersID = rowApplet("CreatedByUsersID")
                    Me._CreatedDate = rowApplet("CreatedDate")
                    Me._Title = rowApplet("Title")
                    Me._Code = rowApplet("Code")
                    Me._Codebase = rowApplet("Codebase")
                    Me._Archive = rowApplet("Archive")
                    Me._AltText = rowApplet("AltText")
                    Me._Align = rowApplet("Align")
                    Me._aHeight = rowApplet("aHeight")
                    Me._aWidth = rowApplet("aWidth")
                    Me._hSpace = rowApplet("hSpace")
                    Me._vSpace = rowApplet("vSpace")
                    Me._MayScript = rowApplet("MayScript")
                    Me._aName = rowApplet("aName")
                    Me._PortalID = rowApplet("PortalID")
                    Me._Release = rowApplet("Release")
                    Me._LastUpdated = rowApplet("LastUpdated")
                    Me._JavaTypeID = rowApplet("JavaTypeID")
                    Me._SuggestedFlag = rowApplet("SuggestedFlag")
                Else
                    ' ReDim to Count - 1 gives exactly one slot per row. With three rows, the
                    ' array becomes indices 0 to 2 and Index walks 0, 1, 2. Old contents are
                    ' discarded because Preserve is not used.
                    ReDim objApplet(DataView.Count - 1)
                    For Each rowApplet In DataView
                        ' Each element is a fresh Applet built with the parameterless constructor,
                        ' so it shares neither this object's Cache nor its dirty state.
                        objApplet(Index) = New Applet
                        objApplet(Index).Fill(rowApplet("IDApplet"), rowApplet("CreatedByUsersID"), rowApplet("CreatedDate"), rowApplet("Title"), rowApplet("Code"), rowApplet("Codebase"), rowApplet("Archive"), rowApplet("AltText"), rowApplet("Align"), rowApplet("aHeight"), rowApplet("aWidth"), rowApplet("hSpace"), rowApplet("vSpace"), rowApplet("MayScript"), rowApplet("aName"), rowApplet("PortalID"), rowApplet("Release"), rowApplet("LastUpdated"), rowApplet("JavaTypeID"), rowApplet("SuggestedFlag"))
                        Index += 1
                    Next
                End If
            Else
                ' With an empty table, the caller's array is also set to Nothing, not just left
                ' unchanged.
                objApplet = Nothing
                Result = False
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' A failure can leave the array partly filled, with later slots still Nothing.
            Result = False
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Creates a fresh DataSet with one table named Applet and twenty typed columns. The column
    ''' names are the exact keys used by ToDataSet, FromDataSet and the bag methods, so renaming one
    ''' here breaks those lookups. The ByRef parameter is replaced even if the caller passed an
    ''' existing DataSet. The method returns True on success and False after reporting an error.
    ''' </summary>
    Public Function CreateDataset(ByRef dsApplet As System.Data.DataSet) As Boolean
        Dim Result As Boolean = True
        Try
            dsApplet = New DataSet
            Dim dt As DataTable = dsApplet.Tables.Add("Applet")
            Dim dc As DataColumn
            ' Only the IDApplet column is kept in dc, because it becomes the primary key at the
            ' end.
            dc = dt.Columns.Add("IDApplet", System.Type.GetType("System.Int32"))
            dt.Columns.Add("CreatedByUsersID", System.Type.GetType("System.Int32"))
            dt.Columns.Add("CreatedDate", System.Type.GetType("System.DateTime"))
            dt.Columns.Add("Title", System.Type.GetType("System.String"))
            dt.Columns.Add("Code", System.Type.GetType("System.String"))
            dt.Columns.Add("Codebase", System.Type.GetType("System.String"))
            dt.Columns.Add("Archive", System.Type.GetType("System.String"))
            dt.Columns.Add("AltText", System.Type.GetType("System.String"))
            dt.Columns.Add("Align", System.Type.GetType("System.Int32"))
            dt.Columns.Add("aHeight", System.Type.GetType("System.String"))
            dt.Columns.Add("aWidth", System.Type.GetType("System.String"))
            dt.Columns.Add("hSpace", System.Type.GetType("System.Int32"))
            dt.Columns.Add("vSpace", System.Type.GetType("System.Int32"))
            dt.Columns.Add("MayScript", System.Type.GetType("System.Boolean"))
            dt.Columns.Add("aName", System.Type.GetType("System.String"))
            dt.Columns.Add("PortalID", System.Type.GetType("System.Int32"))
            dt.Columns.Add("Release", System.Type.GetType("System.Int32"))
            dt.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
            dt.Columns.Add("JavaTypeID", System.Type.GetType("System.Int32"))
            dt.Columns.Add("SuggestedFlag", System.Type.GetType("System.Int32"))
            ' Making IDApplet the primary key sets it to unique and non-null in this table, so
            ' Rows.Add rejects a second row with the same ID.
            dt.PrimaryKey = New DataColumn() {dc}
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            Result = False
        End Try
        Return Result
    End Function

    ' Property bags
    Public Overloads Function ToPropertyBag(Optional ByRef objApplet As Applet = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        ' Builds an editable bag through CreatePropertyBag, writing into this function's own
        ' return value. It then initialises every property from this object's fields or, when
        ' objApplet is passed, from that object's getters. DefaultProperty and DisplayProperty are
        ' passed straight through. If the bag cannot be built, or any later step fails, the result
        ' is Nothing.
        Try
            ' CreatePropertyBag assigns ToPropertyBag through its ByRef parameter, so the lookups
            ' below act on the bag that this function returns.
            If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            If objApplet Is Nothing Then
                ' The keys passed to Properties must match the names registered in
                ' CreatePropertyBag, one for each of the twenty fields.
                ToPropertyBag.Properties("IDApplet").InitializeValues(Me._IDApplet)
                ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(Me._CreatedByUsersID)
                ToPropertyBag.Properties("CreatedDate").InitializeValues(Me._CreatedDate)
                ToPropertyBag.Properties("Title").InitializeValues(Me._Title)
                ToPropertyBag.Properties("Code").InitializeValues(Me._Code)
                ToPropertyBag.Properties("Codebase").InitializeValues(Me._Codebase)
                ToPropertyBag.Properties("Archive").InitializeValues(Me._Archive)
                ToPropertyBag.Properties("AltText").InitializeValues(Me._AltText)
                ToPropertyBag.Properties("Align").InitializeValues(Me._Align)
                ToPropertyBag.Properties("aHeight").InitializeValues(Me._aHeight)
                ToPropertyBag.Properties("aWidth").InitializeValues(Me._aWidth)
                ToPropertyBag.Properties("hSpace").InitializeValues(Me._hSpace)
                ToPropertyBag.Properties("vSpace").InitializeValues(Me._vSpace)
                ToPropertyBag.Properties("MayScript").InitializeValues(Me._MayScript)
                ToPropertyBag.Properties("aName").InitializeValues(Me._aName)
                ToPropertyBag.Properties("PortalID").InitializeValues(Me._PortalID)
                ToPropertyBag.Properties("Release").InitializeValues(Me._Release)
                ToPropertyBag.Properties("LastUpdated").InitializeValues(Me._LastUpdated)
                ToPropertyBag.Properties("JavaTypeID").InitializeValues(Me._JavaTypeID)
                ToPropertyBag.Properties("SuggestedFlag").InitializeValues(Me._SuggestedFlag)
            Else
                ' Values read from objApplet go through its getters, which return the stored
                ' fields unchanged, so the two branches differ only in their source.
                ToPropertyBag.Properties("IDApplet").InitializeValues(objApplet.IDApplet)
                ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(objApplet.CreatedByUsersID)
                ToPropertyBag.Properties("CreatedDate").InitializeValues(objApplet.CreatedDate)
                ToPropertyBag.Properties("Title").InitializeValues(objApplet.Title)
                ToPropertyBag.Properties("Code").InitializeValues(objApplet.Code)
                ToPropertyBag.Properties("Codebase").InitializeValues(objApplet.Codebase)
                ToPropertyBag.Properties("Archive").InitializeValues(objApplet.Archive)
                ToPropertyBag.Properties("AltText").InitializeValues(objApplet.AltText)
                ToPropertyBag.Properties("Align").InitializeValues(objApplet.Align)
                ToPropertyBag.Properties("aHeight").InitializeValues(objApplet.aHeight)
                ToPropertyBag.Properties("aWidth").InitializeValues(objApplet.aWidth)
                ToPropertyBag.Properties("hSpace").InitializeValues(objApplet.hSpace)
                ToPropertyBag.Properties("vSpace").InitializeValues(objApplet.vSpace)
                ToPropertyBag.Properties("MayScript").InitializeValues(objApplet.MayScript)
                ToPropertyBag.Properties("aName").InitializeValues(objApplet.aName)
                ToPropertyBag.Properties("PortalID").InitializeValues(objApplet.PortalID)
                ToPropertyBag.Properties("Release").InitializeValues(objApplet.Release)
                ToPropertyBag.Properties("LastUpdated").InitializeValues(objApplet.LastUpdated)
                ToPropertyBag.Properties("JavaTypeID").InitializeValues(objApplet.JavaTypeID)
                ToPropertyBag.Properties("SuggestedFlag").InitializeValues(objApplet.SuggestedFlag)
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ToPropertyBag = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Builds an editable bag for row RowIndex of table TableIndex. TableIndex defaults to Nothing,
    ''' which for an Integer is 0. A null DataSet still yields an empty bag, but it is built without
    ''' the caller's DefaultProperty or DisplayProperty, so its default property is IDApplet.
    ''' </summary>
    Public Overloads Function ToPropertyBag(ByRef dsApplet As System.Data.DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        If dsApplet Is Nothing Then Return CreatePropertyBag(ToPropertyBag, Nothing, Nothing)
        Dim DataView As DataView
        Dim rowApplet As DataRowView
        Dim Result As Boolean = True
        Try
            ' Bag creation happens inside the Try, so a failure there returns Nothing rather than
            ' a partly built bag.
            If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            DataView = New DataView(dsApplet.Tables(TableIndex))
            ' If RowIndex is at or past the end, the bag is returned with its specs but no values.
            ' For a table of two rows, RowIndex 2 fails the test because 2 > 2 is False. A
            ' negative RowIndex passes the test, makes DataView.Item throw, and ends with Nothing.
            If DataView.Count > RowIndex Then
                rowApplet = DataView.Item(RowIndex)
                ' Raw cell values, including any DBNull, are handed to InitializeValues without
                ' conversion.
                ToPropertyBag.Properties("IDApplet").InitializeValues(rowApplet("IDApplet"))
                ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(rowApplet("CreatedByUsersID"))
                ToPropertyBag.Properties("CreatedDate").InitializeValues(rowApplet("CreatedDate"))
                ToPropertyBag.Properties("Title").InitializeValues(rowApplet("Title"))
                ToPropertyBag.Properties("Code").InitializeValues(rowApplet("Code"))
                ToPropertyBag.Properties("Codebase").InitializeValues(rowApplet("Codebase"))
                ToPropertyBag.Properties("Archive").InitializeValues(rowApplet("Archive"))
                ToPropertyBag.Properties("AltText").InitializeValues(rowApplet("AltText"))
                ToPropertyBag.Properties("Align").InitializeValues(rowApplet("Align"))
                ToPropertyBag.Properties("aHeight").InitializeValues(rowApplet("aHeight"))
                ToPropertyBag.Properties("aWidth").InitializeValues(rowApplet("aWidth"))
                ToPropertyBag.Properties("hSpace").InitializeValues(rowApplet("hSpace"))
                ToPropertyBag.Properties("vSpace").InitializeValues(rowApplet("vSpace"))
                ToPropertyBag.Properties("MayScript").InitializeValues(rowApplet("MayScript"))
                ToPropertyBag.Properties("aName").InitializeValues(rowApplet("aName"))
                ToPropertyBag.Properties("PortalID").InitializeValues(rowApplet("PortalID"))
                ToPropertyBag.Properties("Release").InitializeValues(rowApplet("Release"))
                ToPropertyBag.Properties("LastUpdated").InitializeValues(rowApplet("LastUpdated"))
                ToPropertyBag.Properties("JavaTypeID").InitializeValues(rowApplet("JavaTypeID"))
                ToPropertyBag.Properties("SuggestedFlag").InitializeValues(rowApplet("SuggestedFlag"))
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ToPropertyBag = Nothing
        End Try
        ' A successful call returns the bag filled by CreatePropertyBag, with or without values
        ' depending on the row check.
        Return ToPropertyBag
    End Function
    ''' <summary>
    ''' Works like the dataset overload of ToPropertyBag, but the bag is built by CreatePreviewBag,
    ''' also with a null dataset, so it is read-only.
    ''' </summary>
    Public Overloads Function ToPreviewBag(ByRef dsApplet As System.Data.DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        ' A null DataSet gets the preview bag without the caller's DefaultProperty or
        ' DisplayProperty, so IDApplet is its default property.
        If dsApplet Is Nothing Then Return CreatePreviewBag(ToPreviewBag, True, Nothing, Nothing)
        Dim DataView As DataView
        Dim rowApplet As DataRowView
        Dim Result As Boolean = True
        Try
            ' IsReadOnly is always passed as True here, so no caller of this method can obtain an
            ' editable preview.
            If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            DataView = New DataView(dsApplet.Tables(TableIndex))
            ' The row rule is the same as in the editable overload: an index at or past Count
            ' leaves the specs without values.
            If DataView.Count > RowIndex Then
                rowApplet = DataView.Item(RowIndex)
                ToPreviewBag.Properties("IDApplet").InitializeValues(rowApplet("IDApplet"))
                ToPreviewBag.Properties("CreatedByUsersID").InitializeValues(rowApplet("CreatedByUsersID"))
                ToPreviewBag.Properties("CreatedDate").InitializeValues(rowApplet("CreatedDate"))
                ToPreviewBag.Properties("Title").InitializeValues(rowApplet("Title"))
                ToPreviewBag.Properties("Code").InitializeValues(rowApplet("Code"))
                ToPreviewBag.Properties("Codebase").InitializeValues(rowApplet("Codebase"))
                ToPreviewBag.Properties("Archive").InitializeValues(rowApplet("Archive"))
                ToPreviewBag.Properties("AltText").InitializeValues(rowApplet("AltText"))
                ToPreviewBag.Properties("Align").InitializeValues(rowApplet("Align"))
                ToPreviewBag.Properties("aHeight").InitializeValues(rowApplet("aHeight"))
                ToPreviewBag.Properties("aWidth").InitializeValues(rowApplet("aWidth"))
                ToPreviewBag.Properties("hSpace").InitializeValues(rowApplet("hSpace"))
                ToPreviewBag.Properties("vSpace").InitializeValues(rowApplet("vSpace"))
                ToPreviewBag.Properties("MayScript").InitializeValues(rowApplet("MayScript"))
                ToPreviewBag.Properties("aName").InitializeValues(rowApplet("aName"))
                ToPreviewBag.Properties("PortalID").InitializeValues(rowApplet("PortalID"))
                ToPreviewBag.Properties("Release").InitializeValues(rowApplet("Release"))
                ToPreviewBag.Properties("LastUpdated").InitializeValues(rowApplet("LastUpdated"))
                ToPreviewBag.Properties("JavaTypeID").InitializeValues(rowApplet("JavaTypeID"))
                ToPreviewBag.Properties("SuggestedFlag").InitializeValues(rowApplet("SuggestedFlag"))
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' Any failure after creation discards the bag and returns Nothing.
            ToPreviewBag = Nothing
        End Try
        Return ToPreviewBag
    End Function
    ''' <summary>
    ''' Builds one read-only preview bag per row of table TableIndex and returns a Hashtable whose
    ''' keys are the bags and whose values are display text. The text comes from aHash when it holds
    ''' the row's IDApplet as a key, and from the row's Title otherwise. A null DataSet or any
    ''' caught failure gives an empty Hashtable, while a bag that cannot be created ends the method
    ''' with Nothing.
    ''' </summary>
    Public Overloads Function ToPreviewBags(ByRef dsApplet As System.Data.DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Collections.Hashtable
        Dim Result As New Collections.Hashtable
        If dsApplet Is Nothing Then Return Result
        Dim DataView As DataView
        Dim rowApplet As DataRowView
        Dim bApplet As PropertyBag
        Try
            DataView = New DataView(dsApplet.Tables(TableIndex))
            For Each rowApplet In DataView
                ' A new bag is created for every row, so every key added to Result is a separate
                ' object.
                If CreatePreviewBag(bApplet, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                bApplet.Properties("IDApplet").InitializeValues(rowApplet("IDApplet"))
                bApplet.Properties("CreatedByUsersID").InitializeValues(rowApplet("CreatedByUsersID"))
                bApplet.Properties("CreatedDate").InitializeValues(rowApplet("CreatedDate"))
                bApplet.Properties("Title").InitializeValues(rowApplet("Title"))
                bApplet.Properties("Code").InitializeValues(rowApplet("Code"))
                bApplet.Properties("Codebase").InitializeValues(rowApplet("Codebase"))
                bApplet.Properties("Archive").InitializeValues(rowApplet("Archive"))
                bApplet.Properties("AltText").InitializeValues(rowApplet("AltText"))
                bApplet.Properties("Align").InitializeValues(rowApplet("Align"))
                bApplet.Properties("aHeight").InitializeValues(rowApplet("aHeight"))
                bApplet.Properties("aWidth").InitializeValues(rowApplet("aWidth"))
                bApplet.Properties("hSpace").InitializeValues(rowApplet("hSpace"))
                bApplet.Properties("vSpace").InitializeValues(rowApplet("vSpace"))
                bApplet.Properties("MayScript").InitializeValues(rowApplet("MayScript"))
                bApplet.Properties("aName").InitializeValues(rowApplet("aName"))
                bApplet.Properties("PortalID").InitializeValues(rowApplet("PortalID"))
                bApplet.Properties("Release").InitializeValues(rowApplet("Release"))
                bApplet.Properties("LastUpdated").InitializeValues(rowApplet("LastUpdated"))
                bApplet.Properties("JavaTypeID").InitializeValues(rowApplet("JavaTypeID"))
                bApplet.Properties("SuggestedFlag").InitializeValues(rowApplet("SuggestedFlag"))
                ' The lookup uses the raw IDApplet cell as the key. For example, a row with
                ' IDApplet 7 takes its text from the value of aHash's entry for 7, if that entry
                ' exists.
                If aHash IsNot Nothing AndAlso aHash.ContainsKey(rowApplet("IDApplet")) Then
                    Result.Add(bApplet, aHash.Items(rowApplet("IDApplet")).value)
                Else
                    ' Without a matching aHash entry, the row's Title cell is stored as the
                    ' display text.
                    Result.Add(bApplet, rowApplet("Title"))
                End If
            Next
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' On failure, any rows already added are dropped and an empty Hashtable is returned
            ' instead.
            Result = New Collections.Hashtable
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Copies values out of a bag, either into this object's fields or into objApplet. When
    ''' CreateIfNothing is True and no objApplet is given, a new Applet is created and handed back
    ''' through the ByRef parameter, and this object is left untouched. The method returns False for
    ''' a null bag or any caught failure, and True otherwise.
    ''' </summary>
    Public Overloads Function FromPropertyBag(ByRef pbApplet As PropertyBag, Optional ByRef objApplet As Applet = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
        If pbApplet Is Nothing Then Return False
        Dim Result As Boolean = True
        Try
            ' And evaluates both operands, which does no harm here because both are simple Boolean
            ' tests.
            If CreateIfNothing And objApplet Is Nothing Then objApplet = New Applet
            If objApplet Is Nothing Then
                ' This branch writes this object's fields directly, so no PropertyChange is raised
                ' and the dirty flag stays as it was. Each Value is implicitly converted to the
                ' field's type.
                Me._IDApplet = pbApplet.Properties("IDApplet").Value
                ' CreatedByUsersID, PortalID and JavaTypeID are read through RawValue.ToInt32,
                ' while every other property is read through Value.
                Me._CreatedByUsersID = pbApplet.Properties("CreatedByUsersID").RawValue.ToInt32()
                Me._CreatedDate = pbApplet.Properties("CreatedDate").Value
                Me._Title = pbApplet.Properties("Title").Value
                Me._Code = pbApplet.Properties("Code").Value
                Me._Codebase = pbApplet.Properties("Codebase").Value
                Me._Archive = pbApplet.Properties("Archive").Value
                Me._AltText = pbApplet.Properties("AltText").Value
                Me._Align = pbApplet.Properties("Align").Value
                Me._aHeight = pbApplet.Properties("aHeight").Value
                Me._aWidth = pbApplet.Properties("aWidth").Value
                Me._hSpace = pbApplet.Properties("hSpace").Value
                Me._vSpace = pbApplet.Properties("vSpace").Value
                Me._MayScript = pbApplet.Properties("MayScript").Value
                Me._aName = pbApplet.Properties("aName").Value
                Me._PortalID = pbApplet.Properties("PortalID").RawValue.ToInt32()
                Me._Release = pbApplet.Properties("Release").Value
                Me._LastUpdated = pbApplet.Properties("LastUpdated").Value
                Me._JavaTypeID = pbApplet.Properties("JavaTypeID").RawValue.ToInt32()
                Me._SuggestedFlag = pbApplet.Properties("SuggestedFlag").Value
            Else
                ' This branch goes through objApplet's public setters. Each changed value can be
                ' cancelled through PropertyChange, marks objApplet dirty and calls Validate.
                ' IDApplet passes through the ID setter.
                objApplet.IDApplet = pbApplet.Properties("IDApplet").Value
                objApplet.CreatedByUsersID = pbApplet.Properties("CreatedByUsersID").RawValue.ToInt32()
                objApplet.CreatedDate = pbApplet.Properties("CreatedDate").Value
                objApplet.Title = pbApplet.Properties("Title").Value
                objApplet.Code = pbApplet.Properties("Code").Value
                objApplet.Codebase = pbApplet.Properties("Codebase").Value
                objApplet.Archive = pbApplet.Properties("Archive").Value
                objApplet.AltText = pbApplet.Properties("AltText").Value
                objApplet.Align = pbApplet.Properties("Align").Value
                objApplet.aHeight = pbApplet.Properties("aHeight").Value
                objApplet.aWidth = pbApplet.Properties("aWidth").Value
                objApplet.hSpace = pbApplet.Properties("hSpace").Value
                objApplet.vSpace = pbApplet.Properties("vSpace").Value
                objApplet.MayScript = pbApplet.Properties("MayScript").Value
                objApplet.aName = pbApplet.Properties("aName").Value
                objApplet.PortalID = pbApplet.Properties("PortalID").RawValue.ToInt32()
                objApplet.Release = pbApplet.Properties("Release").Value
                objApplet.LastUpdated = pbApplet.Properties("LastUpdated").Value
                objApplet.JavaTypeID = pbApplet.Properties("JavaTypeID").RawValue.ToInt32()
                objApplet.SuggestedFlag = pbApplet.Properties("SuggestedFlag").Value
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' A failure can leave the target partly updated, because the assignments before the
            ' failing one are not undone.
            Result = False
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Creates a fresh editable bag describing all twenty properties in field order and returns it
    ''' both through pbBag and as the result. Titles, categories and descriptions come from the
    ''' Properties entries added in LoadProperties, so each key used here must exist there. On
    ''' failure, pbBag is set to Nothing, which the callers test for.
    ''' </summary>
    Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Try
            pbBag = New PropertyBag
            Dim bp As PropertySpec
            bp = New PropertySpec("IDApplet", Me.Properties("IDApplet").Title, GetType(System.Int32), Me.Properties("IDApplet").Category, Me.Properties("IDApplet").Description)
            ' IDApplet is read-only in the bag so the key cannot be edited there. It also becomes
            ' the bag's default property when the caller gives none.
            bp.IsReadOnly = True
            ' DisplayProperty is assigned exactly as given, including Nothing.
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDApplet"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(bp)
            ' CreatedByUsersID uses PropertyUserSpec, and the string properties use
            ' PropertyTextSpec with two extra arguments. All the others are plain PropertySpec
            ' entries typed to match their field.
            bp = New PropertyUserSpec("CreatedByUsersID", Me.Properties("CreatedByUsersID").Title, GetType(System.Int32), Me.Properties("CreatedByUsersID").Category, Me.Properties("CreatedByUsersID").Description)
            pbBag.Properties.Add(bp)
            bp = New PropertySpec("CreatedDate", Me.Properties("CreatedDate").Title, GetType(System.DateTime), Me.Properties("CreatedDate").Category, Me.Properties("CreatedDate").Description)
            pbBag.Properties.Add(bp)
            bp = New PropertyTextSpec("Title", Me.Properties("Title").Title, GetType(System.String), Me.Properties("Title").Category, Me.Properties("Title").Description, "", 150)
            pbBag.Properties.Add(bp)
            bp = New PropertyTextSpec("Code", Me.Properties("Code").Title, GetType(System.String), Me.Properties("Code").Category, Me.Properties("Code").Description, "", 100)
            pbBag.Properties.Add(bp)
            bp = New PropertyTextSpec("Codebase", Me.Properties("Codebase").Title, GetType(System.String), Me.Properties("Codebase").Category, Me.Properties("Codebase").Description, "", 200)
            pbBag.Properties.Add(bp)
            bp = New PropertyTextSpec("Archive", Me.Properties("Archive").Title, GetType(System.String), Me.Properties("Archive").Category, Me.Properties("Archive").Description, "", 100)
            pbBag.Properties.Add(bp)
            bp = New PropertyTextSpec("AltText", Me.Properties("AltText").Title, GetType(System.String), Me.Properties("AltText").Category, Me.Properties("AltText").Description, "", 200)
            pbBag.Properties.Add(bp)
            bp = New PropertySpec("Align", Me.Properties("Align").Title, GetType(System.Int32), Me.Properties("Align").Category, Me.Properties("Align").Description)
            pbBag.Properties.Add(bp)
            bp = New PropertyTextSpec("aHeight", Me.Properties("aHeight").Title, GetType(System.String), Me.Properties("aHeight").Category, Me.Properties("aHeight").Description, "", 4)
            pbBag.Properties.Add(bp)
            bp = New PropertyTextSpec("aWidth", Me.Properties("aWidth").Title, GetType(System.String), Me.Properties("aWidth").Category, Me.Properties("aWidth").Description, "", 4)
            pbBag.Properties.Add(bp)
            bp = New PropertySpec("hSpace", Me.Properties("hSpace").Title, GetType(System.Int32), Me.Properties("hSpace").Category, Me.Properties("hSpace").Description)
            pbBag.Properties.Add(bp)
            bp = New PropertySpec("vSpace", Me.Properties("vSpace").Title, GetType(System.Int32), Me.Properties("vSpace").Category, Me.Properties("vSpace").Description)
            pbBag.Properties.Add(bp)
            bp = New PropertySpec("MayScript", Me.Properties("MayScript").Title, GetType(System.Boolean), Me.Properties("MayScript").Category, Me.Properties("MayScript").Description)
            pbBag.Properties.Add(bp)
            bp = New PropertyTextSpec("aName", Me.Properties("aName").Title, GetType(System.String), Me.Properties("aName").Category, Me.Properties("aName").Description, "", 50)
            pbBag.Properties.Add(bp)
            bp = New PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(System.Int32), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
            pbBag.Properties.Add(bp)
            bp = New PropertySpec("Release", Me.Properties("Release").Title, GetType(System.Int32), Me.Properties("Release").Category, Me.Properties("Release").Description)
            pbBag.Properties.Add(bp)
            bp = New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(System.DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
            pbBag.Properties.Add(bp)
            bp = New PropertySpec("JavaTypeID", Me.Properties("JavaTypeID").Title, GetType(System.Int32), Me.Properties("JavaTypeID").Category, Me.Properties("JavaTypeID").Description)
            pbBag.Properties.Add(bp)
            bp = New PropertySpec("SuggestedFlag", Me.Properties("SuggestedFlag").Title, GetType(System.Int32), Me.Properties("SuggestedFlag").Category, Me.Properties("SuggestedFlag").Description)
            pbBag.Properties.Add(bp)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' Setting pbBag to Nothing makes both the ByRef result and the return value Nothing,
            ' so callers testing either one see the failure.
            pbBag = Nothing
        End Try
        Return pbBag
    End Function
    ''' <summary>
    ''' Builds the same twenty-entry layout as CreatePropertyBag, except that the string properties
    ''' become PropertyRoleSpec entries with True as their last argument. The whole bag's IsReadOnly
    ''' is then set from the parameter, which is True unless the caller says otherwise. The bag
    ''' comes back through pbBag and as the result, or as Nothing after a reported failure.
    ''' </summary>
    Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Try
            pbBag = New PropertyBag
            Dim bp As PropertySpec
            bp = New PropertySpec("IDApplet", Me.Properties("IDApplet").Title, GetType(System.Int32), Me.Properties("IDApplet").Category, Me.Properties("IDApplet").Description)
            ' As in the editable bag, the key entry is marked read-only on its own, independent of
            ' the bag-wide flag set at the end.
            bp.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDApplet"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(bp)
            bp = New PropertyUserSpec("CreatedByUsersID", Me.Properties("CreatedByUsersID").Title, GetType(System.Int32), Me.Properties("CreatedByUsersID").Category, Me.Properties("CreatedByUsersID").Description)
            pbBag.Properties.Add(bp)
            bp = New PropertySpec("CreatedDate", Me.Properties("CreatedDate").Title, GetType(System.DateTime), Me.Properties("CreatedDate").Category, Me.Properties("CreatedDate").Description)
            pbBag.Properties.Add(bp)
            bp = New PropertyRoleSpec("Title", Me.Properties("Title").Title, GetType(System.String), Me.Properties("Title").Category, Me.Properties("Title").Description, True)
            pbBag.Properties.Add(bp)
            bp = New PropertyRoleSpec("Code", Me.Properties("Code").Title, GetType(System.String), Me.Properties("Code").Category, Me.Properties("Code").Description, True)
            pbBag.Properties.Add(bp)
            bp = New PropertyRoleSpec("Codebase", Me.Properties("Codebase").Title, GetType(System.String), Me.Properties("Codebase").Category, Me.Properties("Codebase").Description, True)
            pbBag.Properties.Add(bp)
            bp = New PropertyRoleSpec("Archive", Me.Properties("Archive").Title, GetType(System.String), Me.Properties("Archive").Category, Me.Properties("Archive").Description, True)
            pbBag.Properties.Add(bp)
            bp = New PropertyRoleSpec("AltText", Me.Properties("AltText").Title, GetType(System.String), Me.Properties("AltText").Category, Me.Properties("AltText").Description, True)
            pbBag.Properties.Add(bp)
            bp = New PropertySpec("Align", Me.Properties("Align").Title, GetType(System.Int32), Me.Properties("Align").Category, Me.Properties("Align").Description)
            pbBag.Properties.Add(bp)
            bp = New PropertyRoleSpec("aHeight", Me.Properties("aHeight").Title, GetType(System.String), Me.Properties("aHeight").Category, Me.Properties("aHeight").Description, True)
            pbBag.Properties.Add(bp)
            bp = New PropertyRoleSpec("aWidth", Me.Properties("aWidth").Title, GetType(System.String), Me.Properties("aWidth").Category, Me.Properties("aWidth").Description, True)
            pbBag.Properties.Add(bp)
            bp = New PropertySpec("hSpace", Me.Properties("hSpace").Title, GetType(System.Int32), Me.Properties("hSpace").Category, Me.Properties("hSpace").Description)
            pbBag.Properties.Add(bp)
            bp = New PropertySpec("vSpace", Me.Properties("vSpace").Title, GetType(System.Int32), Me.Properties("vSpace").Category, Me.Properties("vSpace").Description)
            pbBag.Properties.Add(bp)
            bp = New PropertySpec("MayScript", Me.Properties("MayScript").Title, GetType(System.Boolean), Me.Properties("MayScript").Category, Me.Properties("MayScript").Description)
            pbBag.Properties.Add(bp)
            bp = New PropertyRoleSpec("aName", Me.Properties("aName").Title, GetType(System.String), Me.Properties("aName").Category, Me.Properties("aName").Description, True)
            pbBag.Properties.Add(bp)
            bp = New PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(System.Int32), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
            pbBag.Properties.Add(bp)
            bp = New PropertySpec("Release", Me.Properties("Release").Title, GetType(System.Int32), Me.Properties("Release").Category, Me.Properties("Release").Description)
            pbBag.Properties.Add(bp)
            bp = New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(System.DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
            pbBag.Properties.Add(bp)
            bp = New PropertySpec("JavaTypeID", Me.Properties("JavaTypeID").Title, GetType(System.Int32), Me.Properties("JavaTypeID").Category, Me.Properties("JavaTypeID").Description)
            pbBag.Properties.Add(bp)
            bp = New PropertySpec("SuggestedFlag", Me.Properties("SuggestedFlag").Title, GetType(System.Int32), Me.Properties("SuggestedFlag").Category, Me.Properties("SuggestedFlag").Description)
            pbBag.Properties.Add(bp)
            ' IsReadOnly is applied only after every spec has been added. Any earlier failure goes
            ' to the Catch, which replaces pbBag with Nothing.
            pbBag.IsReadOnly = IsReadOnly
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            pbBag = Nothing
        End Try
        Return pbBag
    End Function

    ' Properties
    Protected Overrides Sub LoadProperties()
        ' Registers one PropertyDefinition per field, keyed by the same names the bag builders use
        ' to look up Title, Category and Description. Adding a field means adding its key here as
        ' well as in CreateDataset, the copy methods and both bag builders.
        Properties.Add("IDApplet", New beldaVan.Core.Support.PropertyDefinition("IDApplet"))
        Properties.Add("CreatedByUsersID", New beldaVan.Core.Support.PropertyDefinition("CreatedByUsersID"))
        Properties.Add("CreatedDate", New beldaVan.Core.Support.PropertyDefinition("CreatedDate"))
        Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title"))
        Properties.Add("Code", New beldaVan.Core.Support.PropertyDefinition("Code"))
        Properties.Add("Codebase", New beldaVan.Core.Support.PropertyDefinition("Codebase"))
        Properties.Add("Archive", New beldaVan.Core.Support.PropertyDefinition("Archive"))
        Properties.Add("AltText", New beldaVan.Core.Support.PropertyDefinition("AltText"))
        Properties.Add("Align", New beldaVan.Core.Support.PropertyDefinition("Align"))
        Properties.Add("aHeight", New beldaVan.Core.Support.PropertyDefinition("aHeight"))
        Properties.Add("aWidth", New beldaVan.Core.Support.PropertyDefinition("aWidth"))
        Properties.Add("hSpace", New beldaVan.Core.Support.PropertyDefinition("hSpace"))
        Properties.Add("vSpace", New beldaVan.Core.Support.PropertyDefinition("vSpace"))
        Properties.Add("MayScript", New beldaVan.Core.Support.PropertyDefinition("MayScript"))
        Properties.Add("aName", New beldaVan.Core.Support.PropertyDefinition("aName"))
        Properties.Add("PortalID", New beldaVan.Core.Support.PropertyDefinition("PortalID"))
        Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))
        Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
        Properties.Add("JavaTypeID", New beldaVan.Core.Support.PropertyDefinition("JavaTypeID"))
        Properties.Add("SuggestedFlag", New beldaVan.Core.Support.PropertyDefinition("SuggestedFlag"))
    End Sub

    ' Type converters
    Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
        ' Returns Object because an Applet is not a primitive. The typed conversions below still
        ' expose its key.
        Return TypeCode.Object
    End Function
    Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
        ' Returns True only for a positive key: ID 5 gives True, while 0, as on a new object, and
        ' negative IDs give False. As in every member here, provider is ignored.
        If (Me._IDApplet > 0) Then Return True Else Return False
    End Function
    Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
        ' Convert.ToByte throws OverflowException outside 0 to 255, so ID 300 cannot become a
        ' Byte.
        Return System.Convert.ToByte(Me._IDApplet)
    End Function
    Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
        ' Treats the ID as a UTF-16 code unit, so ID 65 yields the character A. Negative IDs and
        ' IDs above 65535 throw OverflowException.
        Return System.Convert.ToChar(Me._IDApplet)
    End Function
    Public Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime
        ' This is the one conversion not based on the key. It returns LastUpdated, which for an
        ' untouched object built with a short constructor is its construction time.
        Return Me._LastUpdated
    End Function
    Public Function ToDecimal(ByVal provider As System.IFormatProvider) As System.Decimal Implements System.IConvertible.ToDecimal
        ' This is a widening conversion that cannot overflow: ID 42 becomes 42 as a Decimal.
        Return System.Convert.ToDecimal(Me._IDApplet)
    End Function
    Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
        ' Every Int32 value is exact as a Double, so the key is never rounded here.
        Return System.Convert.ToDouble(Me._IDApplet)
    End Function
    Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
        ' Int16 holds -32768 to 32767, so ID 40000 throws OverflowException.
        Return System.Convert.ToInt16(Me._IDApplet)
    End Function
    Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
        ' Returns the key unchanged, so Convert.ToInt32 on an Applet gives its IDApplet.
        Return Me._IDApplet
    End Function
    Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
        ' Widening to Int64 always succeeds.
        Return System.Convert.ToInt64(Me._IDApplet)
    End Function
    Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
        ' SByte holds -128 to 127, so ID 200 throws OverflowException.
        Return System.Convert.ToSByte(Me._IDApplet)
    End Function
    Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
        ' Single keeps 24 bits of precision, so keys above 16777216 can come back rounded. For
        ' example, 16777217 becomes 16777216.
        Return System.Convert.ToSingle(Me._IDApplet)
    End Function
    Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
        ' Ignores provider and yields the same digits as the parameterless ToString.
        Return System.Convert.ToString(Me._IDApplet)
    End Function
    Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
        ' Converts the key, not the object, with Convert.ChangeType and without the provider.
        ' Asking for a type an Int32 cannot become, such as Applet, throws InvalidCastException.
        Return System.Convert.ChangeType(Me._IDApplet, conversionType)
    End Function
    Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
        ' UInt16 holds 0 to 65535, so negative IDs and IDs above 65535 throw OverflowException.
        Return System.Convert.ToUInt16(Me._IDApplet)
    End Function
    Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
        ' Every non-negative ID fits in a UInt32, and negative IDs throw OverflowException.
        Return System.Convert.ToUInt32(Me._IDApplet)
    End Function
    Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
        ' As with the other unsigned targets, a negative ID throws OverflowException, for example
        ' -1.
        Return System.Convert.ToUInt64(Me._IDApplet)
    End Function

End Class
End Namespace
