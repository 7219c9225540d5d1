' WorkList holds one record of 23 fields and converts it to and from XML, ADO.NET DataSets and
' PropertyBag editor objects, and exposes its integer key through IConvertible. Changes made
' through the public properties go through a shared guard: equal values are ignored,
' PropertyChange may veto the change, and an accepted change sets _IsDirty and reruns Validate.
' The constructors, Fill, FromDataSet and the self-filling branch of FromPropertyBag write the
' backing fields directly, so they raise no change events and do not set the dirty flag.
' CreateDataset defines the table schema that ToDataSet fills and FromDataSet expects, and
' CreatePropertyBag and CreatePreviewBag build the bag specs that the ToPropertyBag, ToPreviewBag
' and ToPreviewBags methods then fill. The bag builders read titles, categories and descriptions
' from the Properties entries that LoadProperties registers under the same names.
Imports System
Imports System.Data
Imports System.Web
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Collections

Imports beldaVan.Cache
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports beldaVan.Transport
Imports BELDANIA = PriteLix.cssBELDANIA
Imports Locator = PriteLix.cssBELDANIA.Locator
Imports BELDANIASystemDomain = PriteLix.cssBELDANIA.BELDANIASystemDomain

Namespace Transport
  ''' <summary>
  ''' Each public property carries XmlAttribute, so an XML-serialized record is a single WorkList
  ''' element whose data sits in attributes. ID is marked XmlIgnore, so the key is written only
  ''' once, under IDWorkList.
  ''' </summary>
  <Serializable(), XmlRoot("WorkList")> _
  Public Class WorkList
    Inherits Base
    Implements IConvertible

    ''' <summary>
    ''' Sets _Valid to True without checking any field. Every constructor, Fill and every accepted
    ''' setter calls this method, so any rule added here runs on all of those paths.
    ''' </summary>
    Public Overrides Sub Validate()
      _Valid = True
    End Sub

#Region "Initialization Logic and Overloads"
    ''' <summary>
    ''' The fields keep their declared defaults: zero for numbers, empty strings, False for
    ''' Booleans, and the construction time for _LastUpdated.
    ''' </summary>
    Public Sub New()
      ' Base receives the same name that is used for the XML root and for the DataSet table built
      ' in CreateDataset.
      MyBase.New("WorkList")
      Validate()
    End Sub

    ''' <summary>
    ''' Same as the parameterless constructor, but it also stores the given CacheManager in the
    ''' inherited Cache member before validation. Records created inside FromDataSet and
    ''' FromPropertyBag use the parameterless constructor, so they get no cache.
    ''' </summary>
    Public Sub New(ByRef aCache As CacheManager)
      MyBase.New("WorkList")
      Cache = aCache
      Validate()
    End Sub

    ''' <summary>
    ''' Sets every backing field directly, in the same order as the CreateDataset columns and the
    ''' Fill parameters. No PropertyChange is raised and _IsDirty is not set, so a record built this
    ''' way starts out clean.
    ''' </summary>
    Public Sub New(ByVal IDWorkList As Integer, ByVal WorkFlowID As Integer, ByVal wStep As Integer, ByVal Title As String, ByVal Summary As String, ByVal ToValue As String, ByVal FromValue As String, ByVal Approx As String, ByVal Sort As Integer, ByVal WholeStep As Boolean, ByVal updateRoles As String, ByVal wrkInternal As Boolean, ByVal wrkTabIndex As Integer, ByVal wrkTabID As Integer, ByVal wrkElementsID As Integer, ByVal wrkPortalID As Integer, ByVal wrkURL As String, ByVal AppendVars As String, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal listImage As String, ByVal listIcon As String, ByVal AllowBack As Integer)
      MyBase.New("WorkList")
      _IDWorkList = IDWorkList
      _WorkFlowID = WorkFlowID
      _wStep = wStep
      _Title = Title
      _Summary = Summary
      _ToValue = ToValue
      _FromValue = FromValue
      _Approx = Approx
      _Sort = Sort
      _WholeStep = WholeStep
      _updateRoles = updateRoles
      _wrkInternal = wrkInternal
      _wrkTabIndex = wrkTabIndex
      _wrkTabID = wrkTabID
      _wrkElementsID = wrkElementsID
      _wrkPortalID = wrkPortalID
      _wrkURL = wrkURL
      _AppendVars = AppendVars
      _Release = Release
      _LastUpdated = LastUpdated
      _listImage = listImage
      _listIcon = listIcon
      _AllowBack = AllowBack
      ' Runs once, after all fields are set, so a future rule in Validate would see the complete
      ' record rather than a partly filled one.
      Validate()
    End Sub

    ''' <summary>
    ''' Overwrites all 23 fields of an existing instance without going through the property setters.
    ''' FromDataSet relies on this to load one record per row. Because _IsDirty is neither set nor
    ''' cleared, an instance that was already dirty stays dirty after a Fill.
    ''' </summary>
    Public Sub Fill(ByVal IDWorkList As Integer, ByVal WorkFlowID As Integer, ByVal wStep As Integer, ByVal Title As String, ByVal Summary As String, ByVal ToValue As String, ByVal FromValue As String, ByVal Approx As String, ByVal Sort As Integer, ByVal WholeStep As Boolean, ByVal updateRoles As String, ByVal wrkInternal As Boolean, ByVal wrkTabIndex As Integer, ByVal wrkTabID As Integer, ByVal wrkElementsID As Integer, ByVal wrkPortalID As Integer, ByVal wrkURL As String, ByVal AppendVars As String, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal listImage As String, ByVal listIcon As String, ByVal AllowBack As Integer)
      _IDWorkList = IDWorkList
      _WorkFlowID = WorkFlowID
      _wStep = wStep
      _Title = Title
      _Summary = Summary
      _ToValue = ToValue
      _FromValue = FromValue
      _Approx = Approx
      _Sort = Sort
      _WholeStep = WholeStep
      _updateRoles = updateRoles
      _wrkInternal = wrkInternal
      _wrkTabIndex = wrkTabIndex
      _wrkTabID = wrkTabID
      _wrkElementsID = wrkElementsID
      _wrkPortalID = wrkPortalID
      _wrkURL = wrkURL
      _AppendVars = AppendVars
      _Release = Release
      _LastUpdated = LastUpdated
      _listImage = listImage
      _listIcon = listIcon
      _AllowBack = AllowBack
      Validate()
    End Sub

    ''' <summary>
    ''' Returns only the key, so a record with IDWorkList 42 prints as "42". The method is declared
    ''' Overloads rather than Overrides, so a call through a variable typed Object does not reach
    ''' it. The IConvertible ToString(provider) below gives the same digits.
    ''' </summary>
    Public Overloads Function ToString() As String
      Return _IDWorkList.ToString
    End Function

    ''' <summary>
    ''' Identity is the key alone. Two records with IDWorkList 7 are equal even when every other
    ''' field differs, and two new records that both still have ID 0 are also equal.
    ''' </summary>
    Public Overrides Overloads Function Equals(ByVal obj As Object) As Boolean
      ' Comparing the exact runtime types means an instance of a class derived from WorkList is
      ' never equal to a plain WorkList, even when the IDs match.
      If (obj Is Nothing) OrElse Not (Me.GetType Is obj.GetType) Then Return False
      Return CType(obj, WorkList).IDWorkList = IDWorkList
    End Function

#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Zero here means the record has no assigned key yet. ToBoolean reports False for it, and
    ''' Equals treats all such records as the same.
    ''' </summary>
    Private _IDWorkList As Integer = 0
    Private _WorkFlowID As Integer = 0
    Private _wStep As Integer = 0
    Private _Title As String = ""
    Private _Summary As String = ""
    Private _ToValue As String = ""
    Private _FromValue As String = ""
    Private _Approx As String = ""
    Private _Sort As Integer = 0
    ''' <summary>
    ''' There is no initializer, so the field starts as False; the same holds for _wrkInternal.
    ''' </summary>
    Private _WholeStep As Boolean
    Private _updateRoles As String = ""
    Private _wrkInternal As Boolean
    Private _wrkTabIndex As Integer = 0
    Private _wrkTabID As Integer = 0
    Private _wrkElementsID As Integer = 0
    Private _wrkPortalID As Integer = 0
    Private _wrkURL As String = ""
    Private _AppendVars As String = ""
    Private _Release As Integer = 0
    ''' <summary>
    ''' Now is evaluated when each instance is created, so an unloaded record carries its
    ''' construction time rather than a fixed or empty date. Nothing in this class refreshes the
    ''' value when other fields change.
    ''' </summary>
    Private _LastUpdated As Date = Now
    Private _listImage As String = ""
    Private _listIcon As String = ""
    Private _AllowBack As Integer = 0

    ''' <summary>
    ''' This is the only setter that actually changes the key; IDWorkList forwards to it. It reports
    ''' the change to PropertyChange under the name "IDWorkList", not "ID", so handlers see one name
    ''' whichever property the caller used.
    ''' </summary>
    <Browsable(False), XmlIgnore()> Public Overrides Property ID() As Integer
      Get
        Return _IDWorkList
      End Get
      Set(ByVal Value As Integer)
        ' An equal value skips the whole block. Re-assigning the current key therefore raises no
        ' event and does not mark the record dirty.
        If Value <> _IDWorkList Then
          Dim Cancel As Boolean = False
          ' The new value, the old value and the local Cancel flag are passed in. The check that
          ' follows depends on PropertyChange being able to set Cancel, which vetoes the change.
          PropertyChange(Me, "IDWorkList", Value, _IDWorkList, Cancel)
          If Not Cancel Then
            ' The dirty flag is set only when the change was not cancelled. It is set before the
            ' field is written and before Validate runs.
            _IsDirty = True
            _IDWorkList = Value
            Validate()
          End If
        End If
      End Set
    End Property

    ''' <summary>
    ''' The getter reads the field directly, and the setter goes through ID, so both names share one
    ''' event, dirty and validation path.
    ''' </summary>
    <XmlAttribute("IDWorkList"), DescriptionAttribute("The unique id assigned to the record")> Public Property IDWorkList() As Integer
      Get
        Return _IDWorkList
      End Get
      Set(ByVal Value As Integer)
        ID = Value
      End Set
    End Property

    ''' <summary>
    ''' FromPropertyBag reads this value from the bag through RawValue.ToInt32 rather than Value, as
    ''' it does for wrkTabID, wrkElementsID and wrkPortalID.
    ''' </summary>
    <XmlAttribute("WorkFlowID"), DescriptionAttribute("")> Public Property WorkFlowID() As Integer
      Get
        Return _WorkFlowID
      End Get
      Set(ByVal Value As Integer)
        ' Same guard as ID: no event fires for an unchanged value, and a cancelled change leaves
        ' both the field and _IsDirty as they were.
        If Value <> _WorkFlowID Then
          Dim Cancel As Boolean = False
          PropertyChange(Me, "WorkFlowID", Value, _WorkFlowID, Cancel)
          If Not Cancel Then
            _IsDirty = True
            _WorkFlowID = Value
            Validate()
          End If
        End If
      End Set
    End Property

    ''' <summary>
    ''' An integer with no range check. Validate accepts any value, including zero or negative
    ''' numbers.
    ''' </summary>
    <XmlAttribute("wStep"), DescriptionAttribute("")> Public Property wStep() As Integer
      Get
        Return _wStep
      End Get
      Set(ByVal Value As Integer)
        If Value <> _wStep Then
          Dim Cancel As Boolean = False
          PropertyChange(Me, "wStep", Value, _wStep, Cancel)
          If Not Cancel Then
            _IsDirty = True
            _wStep = Value
            Validate()
          End If
        End If
      End Set
    End Property

    ''' <summary>
    ''' ToPreviewBags uses the Title column as the Hashtable value for a row whenever aHash has no
    ''' entry for that row's ID.
    ''' </summary>
    <XmlAttribute("Title"), DescriptionAttribute("")> Public Property Title() As String
      Get
        Return _Title
      End Get
      Set(ByVal Value As String)
        ' VB's string inequality treats Nothing and "" as equal, so replacing "" with Nothing, or
        ' the other way round, raises no PropertyChange and leaves the stored value unchanged.
        If Value <> _Title Then
          Dim Cancel As Boolean = False
          ' The field still holds the old text during the call, so a handler sees the old value
          ' both through the property and through the old-value argument.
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
    ''' The editable bag describes this field with a PropertyTextSpec, while the preview bag uses a
    ''' PropertyRoleSpec. Both bags use the same name, so values copy between them.
    ''' </summary>
    <XmlAttribute("Summary"), DescriptionAttribute("")> Public Property Summary() As String
      Get
        Return _Summary
      End Get
      Set(ByVal Value As String)
        If Value <> _Summary Then
          Dim Cancel As Boolean = False
          PropertyChange(Me, "Summary", Value, _Summary, Cancel)
          If Not Cancel Then
            _IsDirty = True
            _Summary = Value
            Validate()
          End If
        End If
      End Set
    End Property

    ''' <summary>
    ''' Like FromValue and Approx, this string goes into a PropertyTextSpec in CreatePropertyBag and
    ''' into a PropertyRoleSpec in CreatePreviewBag.
    ''' </summary>
    <XmlAttribute("ToValue"), DescriptionAttribute("")> Public Property ToValue() As String
      Get
        Return _ToValue
      End Get
      Set(ByVal Value As String)
        If Value <> _ToValue Then
          Dim Cancel As Boolean = False
          PropertyChange(Me, "ToValue", Value, _ToValue, Cancel)
          If Not Cancel Then
            _IsDirty = True
            _ToValue = Value
            Validate()
          End If
        End If
      End Set
    End Property

    ''' <summary>
    ''' The string is copied through every conversion unchanged. No code here checks or links it to
    ''' ToValue.
    ''' </summary>
    <XmlAttribute("FromValue"), DescriptionAttribute("")> Public Property FromValue() As String
      Get
        Return _FromValue
      End Get
      Set(ByVal Value As String)
        If Value <> _FromValue Then
          Dim Cancel As Boolean = False
          PropertyChange(Me, "FromValue", Value, _FromValue, Cancel)
          If Not Cancel Then
            _IsDirty = True
            _FromValue = Value
            Validate()
          End If
        End If
      End Set
    End Property

    ''' <summary>
    ''' The string has the same handling as ToValue and FromValue: a text spec for editing and a
    ''' role spec for preview.
    ''' </summary>
    <XmlAttribute("Approx"), DescriptionAttribute("")> Public Property Approx() As String
      Get
        Return _Approx
      End Get
      Set(ByVal Value As String)
        If Value <> _Approx Then
          Dim Cancel As Boolean = False
          PropertyChange(Me, "Approx", Value, _Approx, Cancel)
          If Not Cancel Then
            _IsDirty = True
            _Approx = Value
            Validate()
          End If
        End If
      End Set
    End Property

    ''' <summary>
    ''' Nothing in this class orders rows or records by this value. It is stored in an Int32 column
    ''' and copied like any other integer field.
    ''' </summary>
    <XmlAttribute("Sort"), DescriptionAttribute("")> Public Property Sort() As Integer
      Get
        Return _Sort
      End Get
      Set(ByVal Value As Integer)
        If Value <> _Sort Then
          Dim Cancel As Boolean = False
          PropertyChange(Me, "Sort", Value, _Sort, Cancel)
          If Not Cancel Then
            _IsDirty = True
            _Sort = Value
            Validate()
          End If
        End If
      End Set
    End Property

    ''' <summary>
    ''' Copied to a Boolean DataSet column and to a Boolean spec. FromDataSet and FromPropertyBag
    ''' assign it from an untyped value, which relies on implicit conversion.
    ''' </summary>
    <XmlAttribute("WholeStep"), DescriptionAttribute("")> Public Property WholeStep() As Boolean
      Get
        Return _WholeStep
      End Get
      Set(ByVal Value As Boolean)
        If Value <> _WholeStep Then
          Dim Cancel As Boolean = False
          PropertyChange(Me, "WholeStep", Value, _WholeStep, Cancel)
          If Not Cancel Then
            _IsDirty = True
            _WholeStep = Value
            Validate()
          End If
        End If
      End Set
    End Property

    ''' <summary>
    ''' This is the one string field that uses PropertyRoleSpec (with True) in both the editable bag
    ''' and the preview bag.
    ''' </summary>
    <XmlAttribute("updateRoles"), DescriptionAttribute("")> Public Property updateRoles() As String
      Get
        Return _updateRoles
      End Get
      Set(ByVal Value As String)
        If Value <> _updateRoles Then
          Dim Cancel As Boolean = False
          PropertyChange(Me, "updateRoles", Value, _updateRoles, Cancel)
          If Not Cancel Then
            _IsDirty = True
            _updateRoles = Value
            Validate()
          End If
        End If
      End Set
    End Property

    ''' <summary>
    ''' Boolean flag with the default False. It has the same change guard and dirty handling as the
    ''' other setters.
    ''' </summary>
    <XmlAttribute("wrkInternal"), DescriptionAttribute("")> Public Property wrkInternal() As Boolean
      Get
        Return _wrkInternal
      End Get
      Set(ByVal Value As Boolean)
        If Value <> _wrkInternal Then
          Dim Cancel As Boolean = False
          PropertyChange(Me, "wrkInternal", Value, _wrkInternal, Cancel)
          If Not Cancel Then
            _IsDirty = True
            _wrkInternal = Value
            Validate()
          End If
        End If
      End Set
    End Property

    ''' <summary>
    ''' An integer copied as-is. Unlike wrkTabID, it is read from the property bag through Value
    ''' rather than RawValue.ToInt32.
    ''' </summary>
    <XmlAttribute("wrkTabIndex"), DescriptionAttribute("")> Public Property wrkTabIndex() As Integer
      Get
        Return _wrkTabIndex
      End Get
      Set(ByVal Value As Integer)
        If Value <> _wrkTabIndex Then
          Dim Cancel As Boolean = False
          PropertyChange(Me, "wrkTabIndex", Value, _wrkTabIndex, Cancel)
          If Not Cancel Then
            _IsDirty = True
            _wrkTabIndex = Value
            Validate()
          End If
        End If
      End Set
    End Property

    ''' <summary>
    ''' FromPropertyBag reads this value through RawValue.ToInt32, so any change to the bag spec
    ''' type must keep that conversion working.
    ''' </summary>
    <XmlAttribute("wrkTabID"), DescriptionAttribute("")> Public Property wrkTabID() As Integer
      Get
        Return _wrkTabID
      End Get
      Set(ByVal Value As Integer)
        If Value <> _wrkTabID Then
          Dim Cancel As Boolean = False
          PropertyChange(Me, "wrkTabID", Value, _wrkTabID, Cancel)
          If Not Cancel Then
            _IsDirty = True
            _wrkTabID = Value
            Validate()
          End If
        End If
      End Set
    End Property

    ''' <summary>
    ''' Read from the bag through RawValue.ToInt32, like wrkTabID and wrkPortalID.
    ''' </summary>
    <XmlAttribute("wrkElementsID"), DescriptionAttribute("")> Public Property wrkElementsID() As Integer
      Get
        Return _wrkElementsID
      End Get
      Set(ByVal Value As Integer)
        If Value <> _wrkElementsID Then
          Dim Cancel As Boolean = False
          PropertyChange(Me, "wrkElementsID", Value, _wrkElementsID, Cancel)
          If Not Cancel Then
            _IsDirty = True
            _wrkElementsID = Value
            Validate()
          End If
        End If
      End Set
    End Property

    ''' <summary>
    ''' Read from the bag through RawValue.ToInt32; otherwise it is handled like the other integer
    ''' fields.
    ''' </summary>
    <XmlAttribute("wrkPortalID"), DescriptionAttribute("")> Public Property wrkPortalID() As Integer
      Get
        Return _wrkPortalID
      End Get
      Set(ByVal Value As Integer)
        If Value <> _wrkPortalID Then
          Dim Cancel As Boolean = False
          PropertyChange(Me, "wrkPortalID", Value, _wrkPortalID, Cancel)
          If Not Cancel Then
            _IsDirty = True
            _wrkPortalID = Value
            Validate()
          End If
        End If
      End Set
    End Property

    ''' <summary>
    ''' The string is stored and copied without any format check; Validate does not inspect it.
    ''' </summary>
    <XmlAttribute("wrkURL"), DescriptionAttribute("")> Public Property wrkURL() As String
      Get
        Return _wrkURL
      End Get
      Set(ByVal Value As String)
        If Value <> _wrkURL Then
          Dim Cancel As Boolean = False
          PropertyChange(Me, "wrkURL", Value, _wrkURL, Cancel)
          If Not Cancel Then
            _IsDirty = True
            _wrkURL = Value
            Validate()
          End If
        End If
      End Set
    End Property

    ''' <summary>
    ''' In the editable bag this string gets a PropertyTextSpec, and in the preview bag a
    ''' PropertyRoleSpec.
    ''' </summary>
    <XmlAttribute("AppendVars"), DescriptionAttribute("")> Public Property AppendVars() As String
      Get
        Return _AppendVars
      End Get
      Set(ByVal Value As String)
        If Value <> _AppendVars Then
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
    ''' An integer copied unchanged between fields, DataSet columns and bag specs.
    ''' </summary>
    <XmlAttribute("Release"), DescriptionAttribute("")> Public Property Release() As Integer
      Get
        Return _Release
      End Get
      Set(ByVal Value As Integer)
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

    ''' <summary>
    ''' Only this setter and the bulk loaders change the value. ToDateTime returns it, so converting
    ''' a record to Date yields this timestamp.
    ''' </summary>
    <XmlAttribute("LastUpdated"), DescriptionAttribute("The last time the record was updated")> Public Property LastUpdated() As Date
      Get
        Return _LastUpdated
      End Get
      Set(ByVal Value As Date)
        ' Date inequality compares the full timestamp, so assigning a value that differs only by a
        ' fraction of a second still counts as a change and marks the record dirty.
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

    ''' <summary>
    ''' The editable bag uses a PropertyTextSpec for this string and the preview bag uses a
    ''' PropertyRoleSpec; listIcon is handled the same way.
    ''' </summary>
    <XmlAttribute("listImage"), DescriptionAttribute("")> Public Property listImage() As String
      Get
        Return _listImage
      End Get
      Set(ByVal Value As String)
        If Value <> _listImage Then
          Dim Cancel As Boolean = False
          PropertyChange(Me, "listImage", Value, _listImage, Cancel)
          If Not Cancel Then
            _IsDirty = True
            _listImage = Value
            Validate()
          End If
        End If
      End Set
    End Property

    ''' <summary>
    ''' The string is handled exactly like listImage in every conversion.
    ''' </summary>
    <XmlAttribute("listIcon"), DescriptionAttribute("")> Public Property listIcon() As String
      Get
        Return _listIcon
      End Get
      Set(ByVal Value As String)
        If Value <> _listIcon Then
          Dim Cancel As Boolean = False
          PropertyChange(Me, "listIcon", Value, _listIcon, Cancel)
          If Not Cancel Then
            _IsDirty = True
            _listIcon = Value
            Validate()
          End If
        End If
      End Set
    End Property

    ''' <summary>
    ''' Typed Integer, and stored in an Int32 column and an Integer spec, so callers can hold any
    ''' integer value here, not just zero or one.
    ''' </summary>
    <XmlAttribute("AllowBack"), DescriptionAttribute("")> Public Property AllowBack() As Integer
      Get
        Return _AllowBack
      End Get
      Set(ByVal Value As Integer)
        If Value <> _AllowBack Then
          Dim Cancel As Boolean = False
          PropertyChange(Me, "AllowBack", Value, _AllowBack, Cancel)
          If Not Cancel Then
            _IsDirty = True
            _AllowBack = Value
            Validate()
          End If
        End If
      End Set
    End Property

#End Region

#Region "ToDataSet Functions"
    ''' <summary>
    ''' Builds a new DataSet through CreateDataset and adds rows to its WorkList table. With no
    ''' array, it writes one row from this instance's fields. With an array, it writes one row per
    ''' element, read through that element's public properties. The result is Nothing if the schema
    ''' cannot be built or an error is caught without being rethrown.
    ''' </summary>
    Public Overloads Function ToDataSet(Optional ByRef objWorkList() As WorkList = Nothing) As DataSet
      Dim objNewWorkList As WorkList
      Dim dsWorkList As DataSet
      Dim drWorkList As DataRow
      Try
        ' A False result from CreateDataset skips everything and falls through to Return Nothing.
        If CreateDataset(dsWorkList) Then
          ' Only Nothing selects the single-row branch. An empty array takes the loop branch and
          ' returns a table with zero rows.
          If objWorkList Is Nothing Then
            drWorkList = dsWorkList.Tables("WorkList").NewRow
            drWorkList("IDWorkList") = _IDWorkList
            drWorkList("WorkFlowID") = _WorkFlowID
            drWorkList("wStep") = _wStep
            drWorkList("Title") = _Title
            drWorkList("Summary") = _Summary
            drWorkList("ToValue") = _ToValue
            drWorkList("FromValue") = _FromValue
            drWorkList("Approx") = _Approx
            drWorkList("Sort") = _Sort
            drWorkList("WholeStep") = _WholeStep
            drWorkList("updateRoles") = _updateRoles
            drWorkList("wrkInternal") = _wrkInternal
            drWorkList("wrkTabIndex") = _wrkTabIndex
            drWorkList("wrkTabID") = _wrkTabID
            drWorkList("wrkElementsID") = _wrkElementsID
            drWorkList("wrkPortalID") = _wrkPortalID
            drWorkList("wrkURL") = _wrkURL
            drWorkList("AppendVars") = _AppendVars
            drWorkList("Release") = _Release
            drWorkList("LastUpdated") = _LastUpdated
            drWorkList("listImage") = _listImage
            drWorkList("listIcon") = _listIcon
            drWorkList("AllowBack") = _AllowBack
            ' IDWorkList is the table's primary key, so adding a second row with a key that is
            ' already present raises a constraint error.
            dsWorkList.Tables("WorkList").Rows.Add(drWorkList)
          Else
            ' Two elements that share an ID, for example two unsaved records both at 0, make the
            ' second Rows.Add fail. The exception handler then runs and the method returns
            ' Nothing. A Nothing element fails at its first property read and has the same result.
            For Each objNewWorkList In objWorkList
              drWorkList = dsWorkList.Tables("WorkList").NewRow
              ' Reads ID rather than IDWorkList; both return the same field.
              drWorkList("IDWorkList") = objNewWorkList.ID
              drWorkList("WorkFlowID") = objNewWorkList.WorkFlowID
              drWorkList("wStep") = objNewWorkList.wStep
              drWorkList("Title") = objNewWorkList.Title
              drWorkList("Summary") = objNewWorkList.Summary
              drWorkList("ToValue") = objNewWorkList.ToValue
              drWorkList("FromValue") = objNewWorkList.FromValue
              drWorkList("Approx") = objNewWorkList.Approx
              drWorkList("Sort") = objNewWorkList.Sort
              drWorkList("WholeStep") = objNewWorkList.WholeStep
              drWorkList("updateRoles") = objNewWorkList.updateRoles
              drWorkList("wrkInternal") = objNewWorkList.wrkInternal
              drWorkList("wrkTabIndex") = objNewWorkList.wrkTabIndex
              drWorkList("wrkTabID") = objNewWorkList.wrkTabID
              drWorkList("wrkElementsID") = objNewWorkList.wrkElementsID
              drWorkList("wrkPortalID") = objNewWorkList.wrkPortalID
              drWorkList("wrkURL") = objNewWorkList.wrkURL
              drWorkList("AppendVars") = objNewWorkList.AppendVars
              drWorkList("Release") = objNewWorkList.Release
              drWorkList("LastUpdated") = objNewWorkList.LastUpdated
              drWorkList("listImage") = objNewWorkList.listImage
              drWorkList("listIcon") = objNewWorkList.listIcon
              drWorkList("AllowBack") = objNewWorkList.AllowBack
              dsWorkList.Tables("WorkList").Rows.Add(drWorkList)
            Next
          End If

          Return dsWorkList
        End If
      Catch ex As Exception
        ' ThrowErrors decides whether the failure goes to RaiseError or is only published through
        ' the Exception Management block. If RaiseError returns, execution continues to Return
        ' Nothing.
        If Me.ThrowErrors Then
          RaiseError(Me, ex)
        Else 'If

          ExceptionManager.Publish(ex)
        End If 'If
      End Try 'Try
      ' Reached on a failed CreateDataset and after any handled exception, so callers must check
      ' for Nothing.
      Return Nothing
    End Function

    ''' <summary>
    ''' Loads from the table at TableIndex, found by position rather than by name, so any table that
    ''' has these column names works. With no array, the first row overwrites this instance. With an
    ''' array, the array is rebuilt with one new record per row. Returns False for a Nothing
    ''' DataSet, an empty table or any caught error.
    ''' </summary>
    Public Overloads Function FromDataSet(ByRef dsWorkList As DataSet, Optional ByRef objWorkList() As WorkList = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
      If dsWorkList Is Nothing Then
        Return False
      Else
        Dim drWorkList As DataRowView
        Dim vwWorkList As DataView
        Dim intCount As Integer
        Dim blnResults As Boolean = True

        ' Assigning column values from DataRowView relies on implicit conversion. A DBNull in any
        ' column raises an invalid-cast error that lands in the handler and makes the result
        ' False.
        Try
          ' A TableIndex past the last table throws here and is handled like any other failure.
          vwWorkList = New DataView(dsWorkList.Tables(TableIndex))
          If vwWorkList.Count > 0 Then
            intCount = 0
            ' Passing a non-Nothing array, even an empty one, is what asks for array mode, because
            ' the array is resized below regardless of its original length.
            If objWorkList Is Nothing Then
              ' Only row 0 is read. Rows beyond the first are ignored in this mode.
              drWorkList = vwWorkList.Item(0)
              ' The fields are written one at a time in column order, so a conversion failure
              ' partway leaves earlier fields already replaced with the new values.
              _IDWorkList = drWorkList("IDWorkList")
              _WorkFlowID = drWorkList("WorkFlowID")
              _wStep = drWorkList("wStep")
              _Title = drWorkList("Title")
              _Summary = drWorkList("Summary")
              _ToValue = drWorkList("ToValue")
              _FromValue = drWorkList("FromValue")
              _Approx = drWorkList("Approx")
              _Sort = drWorkList("Sort")
              _WholeStep = drWorkList("WholeStep")
              _updateRoles = drWorkList("updateRoles")
              _wrkInternal = drWorkList("wrkInternal")
              _wrkTabIndex = drWorkList("wrkTabIndex")
              _wrkTabID = drWorkList("wrkTabID")
              _wrkElementsID = drWorkList("wrkElementsID")
              _wrkPortalID = drWorkList("wrkPortalID")
              _wrkURL = drWorkList("wrkURL")
              _AppendVars = drWorkList("AppendVars")
              _Release = drWorkList("Release")
              _LastUpdated = drWorkList("LastUpdated")
              _listImage = drWorkList("listImage")
              _listIcon = drWorkList("listIcon")
              _AllowBack = drWorkList("AllowBack")
            Else
              ' ReDim without Preserve drops whatever the caller's array held. For three rows, the
              ' new array has indexes 0 to 2.
              ReDim objWorkList(vwWorkList.Count - 1)

              For Each drWorkList In vwWorkList
                ' Each record starts from the parameterless constructor and is then loaded through
                ' Fill, so none of the new records is dirty and none has a cache.
                objWorkList(intCount) = New WorkList
                objWorkList(intCount).Fill( _
                  drWorkList("IDWorkList"), _
                  drWorkList("WorkFlowID"), _
                  drWorkList("wStep"), _
                  drWorkList("Title"), _
                  drWorkList("Summary"), _
                  drWorkList("ToValue"), _
                  drWorkList("FromValue"), _
                  drWorkList("Approx"), _
                  drWorkList("Sort"), _
                  drWorkList("WholeStep"), _
                  drWorkList("updateRoles"), _
                  drWorkList("wrkInternal"), _
                  drWorkList("wrkTabIndex"), _
                  drWorkList("wrkTabID"), _
                  drWorkList("wrkElementsID"), _
                  drWorkList("wrkPortalID"), _
                  drWorkList("wrkURL"), _
                  drWorkList("AppendVars"), _
                  drWorkList("Release"), _
                  drWorkList("LastUpdated"), _
                  drWorkList("listImage"), _
                  drWorkList("listIcon"), _
                  drWorkList("AllowBack") _
                )
                ' The counter keeps array positions in step with the order of the view rows.
                intCount += 1
              Next 'For
            End If
          Else
            ' An empty table also clears the caller's array to Nothing, so callers must test it
            ' before indexing into it.
            objWorkList = Nothing

            blnResults = False
          End If
        Catch ex As Exception
          If Me.ThrowErrors Then
            RaiseError(Me, ex)
          Else 'If

            ExceptionManager.Publish(ex)
          End If 'If
          ' A caught error always makes the result False. In array mode, elements after the
          ' failing row remain Nothing.
          blnResults = False
        End Try 'Try
        Return blnResults
      End If

    End Function

    ''' <summary>
    ''' Replaces the caller's DataSet variable with a new DataSet containing one table named
    ''' WorkList. The table has 23 typed columns, named like the fields, in the order Fill and the
    ''' full constructor take them. Returns True unless building the schema fails.
    ''' </summary>
    Public Function CreateDataset(ByRef dsWorkList As DataSet) As Boolean
      Dim blnResults As Boolean = True
      ' PrimaryKey takes an array of columns, so a one-element array is declared to hold just the
      ' IDWorkList column.
      Dim colWorkList(0) As DataColumn
      Dim tblWorkList As DataTable

      Try
        dsWorkList = New DataSet
        tblWorkList = dsWorkList.Tables.Add("WorkList")

        ' Only this column is captured, because it is the one used as the key below. The other
        ' columns are added without keeping a reference.
        colWorkList(0) = tblWorkList.Columns.Add("IDWorkList", Type.GetType("System.Int32"))
        tblWorkList.Columns.Add("WorkFlowID", Type.GetType("System.Int32"))
        tblWorkList.Columns.Add("wStep", Type.GetType("System.Int32"))
        tblWorkList.Columns.Add("Title", Type.GetType("System.String"))
        tblWorkList.Columns.Add("Summary", Type.GetType("System.String"))
        tblWorkList.Columns.Add("ToValue", Type.GetType("System.String"))
        tblWorkList.Columns.Add("FromValue", Type.GetType("System.String"))
        tblWorkList.Columns.Add("Approx", Type.GetType("System.String"))
        tblWorkList.Columns.Add("Sort", Type.GetType("System.Int32"))
        tblWorkList.Columns.Add("WholeStep", Type.GetType("System.Boolean"))
        tblWorkList.Columns.Add("updateRoles", Type.GetType("System.String"))
        tblWorkList.Columns.Add("wrkInternal", Type.GetType("System.Boolean"))
        tblWorkList.Columns.Add("wrkTabIndex", Type.GetType("System.Int32"))
        tblWorkList.Columns.Add("wrkTabID", Type.GetType("System.Int32"))
        tblWorkList.Columns.Add("wrkElementsID", Type.GetType("System.Int32"))
        tblWorkList.Columns.Add("wrkPortalID", Type.GetType("System.Int32"))
        tblWorkList.Columns.Add("wrkURL", Type.GetType("System.String"))
        tblWorkList.Columns.Add("AppendVars", Type.GetType("System.String"))
        tblWorkList.Columns.Add("Release", Type.GetType("System.Int32"))
        tblWorkList.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
        tblWorkList.Columns.Add("listImage", Type.GetType("System.String"))
        tblWorkList.Columns.Add("listIcon", Type.GetType("System.String"))
        tblWorkList.Columns.Add("AllowBack", Type.GetType("System.Int32"))

        ' Setting the key makes IDWorkList unique within the table, which is why ToDataSet cannot
        ' add two records that share an ID.
        tblWorkList.PrimaryKey = colWorkList

      Catch ex As Exception
        If Me.ThrowErrors Then
          RaiseError(Me, ex)
        Else 'If

          ExceptionManager.Publish(ex)
        End If 'If
        ' The caller's variable may already hold the new, partly built DataSet when this path
        ' runs, so callers should rely on the return value rather than on that variable.
        blnResults = False
      End Try
      Return blnResults
    End Function
#End Region

#Region "ToPropertyBag Functions"

    ''' <summary>
    ''' Builds an editable bag through CreatePropertyBag, then sets the initial value of each spec,
    ''' either from this instance's fields or from the given record's properties. Returns Nothing if
    ''' building the bag fails or an error is caught.
    ''' </summary>
    Public Overloads Function ToPropertyBag(Optional ByRef objWorkList As WorkList = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
      Dim pbWorkList As PropertyBag

      Try
        ' CreatePropertyBag assigns pbWorkList through its ByRef parameter and returns the same
        ' bag. A Nothing result ends the method before any value is set.
        If Me.CreatePropertyBag(pbWorkList, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

        If objWorkList Is Nothing Then

          ' Each key here must match a spec name added in CreatePropertyBag, so adding a field
          ' means updating both places.
          pbWorkList.Properties.Item("IDWorkList").InitializeValues(_IDWorkList)
          pbWorkList.Properties.Item("WorkFlowID").InitializeValues(_WorkFlowID)
          pbWorkList.Properties.Item("wStep").InitializeValues(_wStep)
          pbWorkList.Properties.Item("Title").InitializeValues(_Title)
          pbWorkList.Properties.Item("Summary").InitializeValues(_Summary)
          pbWorkList.Properties.Item("ToValue").InitializeValues(_ToValue)
          pbWorkList.Properties.Item("FromValue").InitializeValues(_FromValue)
          pbWorkList.Properties.Item("Approx").InitializeValues(_Approx)
          pbWorkList.Properties.Item("Sort").InitializeValues(_Sort)
          pbWorkList.Properties.Item("WholeStep").InitializeValues(_WholeStep)
          pbWorkList.Properties.Item("updateRoles").InitializeValues(_updateRoles)
          pbWorkList.Properties.Item("wrkInternal").InitializeValues(_wrkInternal)
          pbWorkList.Properties.Item("wrkTabIndex").InitializeValues(_wrkTabIndex)
          pbWorkList.Properties.Item("wrkTabID").InitializeValues(_wrkTabID)
          pbWorkList.Properties.Item("wrkElementsID").InitializeValues(_wrkElementsID)
          pbWorkList.Properties.Item("wrkPortalID").InitializeValues(_wrkPortalID)
          pbWorkList.Properties.Item("wrkURL").InitializeValues(_wrkURL)
          pbWorkList.Properties.Item("AppendVars").InitializeValues(_AppendVars)
          pbWorkList.Properties.Item("Release").InitializeValues(_Release)
          pbWorkList.Properties.Item("LastUpdated").InitializeValues(_LastUpdated)
          pbWorkList.Properties.Item("listImage").InitializeValues(_listImage)
          pbWorkList.Properties.Item("listIcon").InitializeValues(_listIcon)
          pbWorkList.Properties.Item("AllowBack").InitializeValues(_AllowBack)
        Else

          ' Values are read through the other record's public getters, which return the same
          ' fields, so reading them has no side effects.
          pbWorkList.Properties.Item("IDWorkList").InitializeValues(objWorkList.IDWorkList)
          pbWorkList.Properties.Item("WorkFlowID").InitializeValues(objWorkList.WorkFlowID)
          pbWorkList.Properties.Item("wStep").InitializeValues(objWorkList.wStep)
          pbWorkList.Properties.Item("Title").InitializeValues(objWorkList.Title)
          pbWorkList.Properties.Item("Summary").InitializeValues(objWorkList.Summary)
          pbWorkList.Properties.Item("ToValue").InitializeValues(objWorkList.ToValue)
          pbWorkList.Properties.Item("FromValue").InitializeValues(objWorkList.FromValue)
          pbWorkList.Properties.Item("Approx").InitializeValues(objWorkList.Approx)
          pbWorkList.Properties.Item("Sort").InitializeValues(objWorkList.Sort)
          pbWorkList.Properties.Item("WholeStep").InitializeValues(objWorkList.WholeStep)
          pbWorkList.Properties.Item("updateRoles").InitializeValues(objWorkList.updateRoles)
          pbWorkList.Properties.Item("wrkInternal").InitializeValues(objWorkList.wrkInternal)
          pbWorkList.Properties.Item("wrkTabIndex").InitializeValues(objWorkList.wrkTabIndex)
          pbWorkList.Properties.Item("wrkTabID").InitializeValues(objWorkList.wrkTabID)
          pbWorkList.Properties.Item("wrkElementsID").InitializeValues(objWorkList.wrkElementsID)
          pbWorkList.Properties.Item("wrkPortalID").InitializeValues(objWorkList.wrkPortalID)
          pbWorkList.Properties.Item("wrkURL").InitializeValues(objWorkList.wrkURL)
          pbWorkList.Properties.Item("AppendVars").InitializeValues(objWorkList.AppendVars)
          pbWorkList.Properties.Item("Release").InitializeValues(objWorkList.Release)
          pbWorkList.Properties.Item("LastUpdated").InitializeValues(objWorkList.LastUpdated)
          pbWorkList.Properties.Item("listImage").InitializeValues(objWorkList.listImage)
          pbWorkList.Properties.Item("listIcon").InitializeValues(objWorkList.listIcon)
          pbWorkList.Properties.Item("AllowBack").InitializeValues(objWorkList.AllowBack)
        End If
      Catch ex As Exception
        If Me.ThrowErrors Then
          RaiseError(Me, ex)
        Else 'If

          ExceptionManager.Publish(ex)
        End If 'If
        ' Clearing the bag after a handled error makes the method return Nothing instead of a
        ' partly initialized bag.
        pbWorkList = Nothing
      End Try 'Try
      Return pbWorkList
    End Function

    ''' <summary>
    ''' Fills a fresh editable bag from one row of the table at TableIndex. If RowIndex is not below
    ''' the row count, the bag is returned with its specs but with no values set. For example, with
    ''' two rows and RowIndex 2, the check 2 &gt; 2 fails and an empty bag comes back.
    ''' </summary>
    Public Overloads Function ToPropertyBag(ByRef dsWorkList As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
      Dim drWorkList As DataRowView
      Dim pbWorkList As PropertyBag
      Dim blnResults As Boolean = True

      ' A Nothing DataSet still returns a bag, but it is built without the DefaultProperty and
      ' DisplayProperty arguments, so its default property is IDWorkList.
      If dsWorkList Is Nothing Then Return Me.CreatePropertyBag(pbWorkList)

      Try
        If Me.CreatePropertyBag(pbWorkList, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

        Dim vwWorkList As New DataView(dsWorkList.Tables(TableIndex))
        ' A negative RowIndex passes this check, because the count is always greater than a
        ' negative number, and then fails in Item. That failure goes through the error path and
        ' the method returns Nothing.
        If vwWorkList.Count > RowIndex Then
          drWorkList = vwWorkList.Item(RowIndex)

          ' Column values are passed to InitializeValues as they come from the row, so DBNull
          ' values are handed to the spec unchanged.
          pbWorkList.Properties.Item("IDWorkList").InitializeValues(drWorkList("IDWorkList"))
          pbWorkList.Properties.Item("WorkFlowID").InitializeValues(drWorkList("WorkFlowID"))
          pbWorkList.Properties.Item("wStep").InitializeValues(drWorkList("wStep"))
          pbWorkList.Properties.Item("Title").InitializeValues(drWorkList("Title"))
          pbWorkList.Properties.Item("Summary").InitializeValues(drWorkList("Summary"))
          pbWorkList.Properties.Item("ToValue").InitializeValues(drWorkList("ToValue"))
          pbWorkList.Properties.Item("FromValue").InitializeValues(drWorkList("FromValue"))
          pbWorkList.Properties.Item("Approx").InitializeValues(drWorkList("Approx"))
          pbWorkList.Properties.Item("Sort").InitializeValues(drWorkList("Sort"))
          pbWorkList.Properties.Item("WholeStep").InitializeValues(drWorkList("WholeStep"))
          pbWorkList.Properties.Item("updateRoles").InitializeValues(drWorkList("updateRoles"))
          pbWorkList.Properties.Item("wrkInternal").InitializeValues(drWorkList("wrkInternal"))
          pbWorkList.Properties.Item("wrkTabIndex").InitializeValues(drWorkList("wrkTabIndex"))
          pbWorkList.Properties.Item("wrkTabID").InitializeValues(drWorkList("wrkTabID"))
          pbWorkList.Properties.Item("wrkElementsID").InitializeValues(drWorkList("wrkElementsID"))
          pbWorkList.Properties.Item("wrkPortalID").InitializeValues(drWorkList("wrkPortalID"))
          pbWorkList.Properties.Item("wrkURL").InitializeValues(drWorkList("wrkURL"))
          pbWorkList.Properties.Item("AppendVars").InitializeValues(drWorkList("AppendVars"))
          pbWorkList.Properties.Item("Release").InitializeValues(drWorkList("Release"))
          pbWorkList.Properties.Item("LastUpdated").InitializeValues(drWorkList("LastUpdated"))
          pbWorkList.Properties.Item("listImage").InitializeValues(drWorkList("listImage"))
          pbWorkList.Properties.Item("listIcon").InitializeValues(drWorkList("listIcon"))
          pbWorkList.Properties.Item("AllowBack").InitializeValues(drWorkList("AllowBack"))
        End If
      Catch ex As Exception
        If Me.ThrowErrors Then
          RaiseError(Me, ex)
        Else 'If

          ExceptionManager.Publish(ex)
        End If 'If
        pbWorkList = Nothing
      End Try
      Return pbWorkList
    End Function

    ''' <summary>
    ''' Same row handling as the DataSet overload of ToPropertyBag, but the bag comes from
    ''' CreatePreviewBag with IsReadOnly set to True, so string fields use role specs and the whole
    ''' bag is read-only.
    ''' </summary>
    Public Function ToPreviewBag(ByRef dsWorkList As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
      Dim drWorkList As DataRowView
      Dim pbWorkList As PropertyBag
      Dim blnResults As Boolean = True

      ' For a Nothing DataSet, this path builds the editable schema through CreatePropertyBag, not
      ' the read-only preview schema that the rest of the method uses.
      If dsWorkList Is Nothing Then Return Me.CreatePropertyBag(pbWorkList)

      Try
        If Me.CreatePreviewBag(pbWorkList, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

        Dim vwWorkList As New DataView(dsWorkList.Tables(TableIndex))
        ' A RowIndex past the end returns the read-only bag with no values set, the same as in
        ' ToPropertyBag.
        If vwWorkList.Count > RowIndex Then
          drWorkList = vwWorkList.Item(RowIndex)

          pbWorkList.Properties.Item("IDWorkList").InitializeValues(drWorkList("IDWorkList"))
          pbWorkList.Properties.Item("WorkFlowID").InitializeValues(drWorkList("WorkFlowID"))
          pbWorkList.Properties.Item("wStep").InitializeValues(drWorkList("wStep"))
          pbWorkList.Properties.Item("Title").InitializeValues(drWorkList("Title"))
          pbWorkList.Properties.Item("Summary").InitializeValues(drWorkList("Summary"))
          pbWorkList.Properties.Item("ToValue").InitializeValues(drWorkList("ToValue"))
          pbWorkList.Properties.Item("FromValue").InitializeValues(drWorkList("FromValue"))
          pbWorkList.Properties.Item("Approx").InitializeValues(drWorkList("Approx"))
          pbWorkList.Properties.Item("Sort").InitializeValues(drWorkList("Sort"))
          pbWorkList.Properties.Item("WholeStep").InitializeValues(drWorkList("WholeStep"))
          pbWorkList.Properties.Item("updateRoles").InitializeValues(drWorkList("updateRoles"))
          pbWorkList.Properties.Item("wrkInternal").InitializeValues(drWorkList("wrkInternal"))
          pbWorkList.Properties.Item("wrkTabIndex").InitializeValues(drWorkList("wrkTabIndex"))
          pbWorkList.Properties.Item("wrkTabID").InitializeValues(drWorkList("wrkTabID"))
          pbWorkList.Properties.Item("wrkElementsID").InitializeValues(drWorkList("wrkElementsID"))
          pbWorkList.Properties.Item("wrkPortalID").InitializeValues(drWorkList("wrkPortalID"))
          pbWorkList.Properties.Item("wrkURL").InitializeValues(drWorkList("wrkURL"))
          pbWorkList.Properties.Item("AppendVars").InitializeValues(drWorkList("AppendVars"))
          pbWorkList.Properties.Item("Release").InitializeValues(drWorkList("Release"))
          pbWorkList.Properties.Item("LastUpdated").InitializeValues(drWorkList("LastUpdated"))
          pbWorkList.Properties.Item("listImage").InitializeValues(drWorkList("listImage"))
          pbWorkList.Properties.Item("listIcon").InitializeValues(drWorkList("listIcon"))
          pbWorkList.Properties.Item("AllowBack").InitializeValues(drWorkList("AllowBack"))
        End If
      Catch ex As Exception
        If Me.ThrowErrors Then
          RaiseError(Me, ex)
        Else 'If

          ExceptionManager.Publish(ex)
        End If 'If
        ' On a handled error the method returns Nothing, not the preview schema.
        pbWorkList = Nothing
      End Try
      Return pbWorkList
    End Function

    ''' <summary>
    ''' Builds one read-only preview bag per row and collects them in a Hashtable, with the bag as
    ''' the key. The value is a label: the aHash entry found under the row's ID, or the row's Title
    ''' when there is none. The result is an empty Hashtable for a Nothing DataSet or a handled
    ''' error.
    ''' </summary>
    Public Function ToPreviewBags(ByRef dsWorkList As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
      Dim hshWorkList As New Hashtable
      Dim vwWorkList As DataView
      Dim drWorkList As DataRowView
      Dim pbWorkList As PropertyBag

      If dsWorkList Is Nothing Then Return hshWorkList
      Try
        vwWorkList = New DataView(dsWorkList.Tables(TableIndex))
        ' Each pass builds a new bag, so every row gets its own key object in the Hashtable.
        For Each drWorkList In vwWorkList
          ' If a bag cannot be built, the method returns Nothing immediately and drops the bags
          ' already collected. This differs from the empty Hashtable returned on caught
          ' exceptions.
          If Me.CreatePreviewBag(pbWorkList, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
          pbWorkList.Properties.Item("IDWorkList").InitializeValues(drWorkList("IDWorkList"))
          pbWorkList.Properties.Item("WorkFlowID").InitializeValues(drWorkList("WorkFlowID"))
          pbWorkList.Properties.Item("wStep").InitializeValues(drWorkList("wStep"))
          pbWorkList.Properties.Item("Title").InitializeValues(drWorkList("Title"))
          pbWorkList.Properties.Item("Summary").InitializeValues(drWorkList("Summary"))
          pbWorkList.Properties.Item("ToValue").InitializeValues(drWorkList("ToValue"))
          pbWorkList.Properties.Item("FromValue").InitializeValues(drWorkList("FromValue"))
          pbWorkList.Properties.Item("Approx").InitializeValues(drWorkList("Approx"))
          pbWorkList.Properties.Item("Sort").InitializeValues(drWorkList("Sort"))
          pbWorkList.Properties.Item("WholeStep").InitializeValues(drWorkList("WholeStep"))
          pbWorkList.Properties.Item("updateRoles").InitializeValues(drWorkList("updateRoles"))
          pbWorkList.Properties.Item("wrkInternal").InitializeValues(drWorkList("wrkInternal"))
          pbWorkList.Properties.Item("wrkTabIndex").InitializeValues(drWorkList("wrkTabIndex"))
          pbWorkList.Properties.Item("wrkTabID").InitializeValues(drWorkList("wrkTabID"))
          pbWorkList.Properties.Item("wrkElementsID").InitializeValues(drWorkList("wrkElementsID"))
          pbWorkList.Properties.Item("wrkPortalID").InitializeValues(drWorkList("wrkPortalID"))
          pbWorkList.Properties.Item("wrkURL").InitializeValues(drWorkList("wrkURL"))
          pbWorkList.Properties.Item("AppendVars").InitializeValues(drWorkList("AppendVars"))
          pbWorkList.Properties.Item("Release").InitializeValues(drWorkList("Release"))
          pbWorkList.Properties.Item("LastUpdated").InitializeValues(drWorkList("LastUpdated"))
          pbWorkList.Properties.Item("listImage").InitializeValues(drWorkList("listImage"))
          pbWorkList.Properties.Item("listIcon").InitializeValues(drWorkList("listIcon"))
          pbWorkList.Properties.Item("AllowBack").InitializeValues(drWorkList("AllowBack"))
          ' Looks up the ID as text: a row with IDWorkList 12 is looked up under "12". The stored
          ' label is the value member of that entry.
          If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drWorkList("IDWorkList"))) Then
            hshWorkList.Add(pbWorkList, aHash.Item(CStr(drWorkList("IDWorkList"))).value)
          Else
            ' Stores the Title column object as it is, so a DBNull title becomes a DBNull label
            ' rather than an empty string.
            hshWorkList.Add(pbWorkList, drWorkList("Title"))
          End If
        Next
      Catch ex As Exception
        If Me.ThrowErrors Then
          RaiseError(Me, ex)
        Else 'If

          ExceptionManager.Publish(ex)
        End If 'If
        ' Returns a new, empty Hashtable rather than the partial one, so callers never receive
        ' only some of the rows.
        hshWorkList = New Hashtable
      End Try
      Return hshWorkList
    End Function

    ''' <summary>
    ''' Copies bag values into this instance's fields, or into a target record through its public
    ''' setters. With CreateIfNothing set and no target, a new record is created, returned to the
    ''' caller through objWorkList and filled in place of this instance. Returns False for a Nothing
    ''' bag or a handled error.
    ''' </summary>
    Public Function FromPropertyBag(ByRef pbWorkList As PropertyBag, Optional ByRef objWorkList As WorkList = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
      Dim blnResults As Boolean = True

      If pbWorkList Is Nothing Then Return False
      Try
        ' Both operands are evaluated because of And, but the result is the same as with AndAlso.
        ' When this line replaces objWorkList, the branch below fills the new record rather than
        ' Me.
        If CreateIfNothing And objWorkList Is Nothing Then objWorkList = New WorkList

        ' The self-filling branch writes fields directly, with no events and no dirty flag. The
        ' target branch goes through the setters, so each changed value raises PropertyChange, can
        ' be cancelled, and marks that record dirty.
        If objWorkList Is Nothing Then
          ' The Value results are assigned with implicit conversion, so a bag value that cannot
          ' convert to the field type stops the copy. Fields assigned before that point keep their
          ' new values.
          _IDWorkList = pbWorkList.Properties.Item("IDWorkList").Value
          ' Four integer fields, this one and wrkTabID, wrkElementsID and wrkPortalID, go through
          ' RawValue.ToInt32 instead of Value. A change to how those specs store values must keep
          ' that call working.
          _WorkFlowID = pbWorkList.Properties.Item("WorkFlowID").RawValue.ToInt32
          _wStep = pbWorkList.Properties.Item("wStep").Value
          _Title = pbWorkList.Properties.Item("Title").Value
          _Summary = pbWorkList.Properties.Item("Summary").Value
          _ToValue = pbWorkList.Properties.Item("ToValue").Value
          _FromValue = pbWorkList.Properties.Item("FromValue").Value
          _Approx = pbWorkList.Properties.Item("Approx").Value
          _Sort = pbWorkList.Properties.Item("Sort").Value
          _WholeStep = pbWorkList.Properties.Item("WholeStep").Value
          _updateRoles = pbWorkList.Properties.Item("updateRoles").Value
          _wrkInternal = pbWorkList.Properties.Item("wrkInternal").Value
          _wrkTabIndex = pbWorkList.Properties.Item("wrkTabIndex").Value
          _wrkTabID = pbWorkList.Properties.Item("wrkTabID").RawValue.ToInt32
          _wrkElementsID = pbWorkList.Properties.Item("wrkElementsID").RawValue.ToInt32
          _wrkPortalID = pbWorkList.Properties.Item("wrkPortalID").RawValue.ToInt32
          _wrkURL = pbWorkList.Properties.Item("wrkURL").Value
          _AppendVars = pbWorkList.Properties.Item("AppendVars").Value
          _Release = pbWorkList.Properties.Item("Release").Value
          _LastUpdated = pbWorkList.Properties.Item("LastUpdated").Value
          _listImage = pbWorkList.Properties.Item("listImage").Value
          _listIcon = pbWorkList.Properties.Item("listIcon").Value
          _AllowBack = pbWorkList.Properties.Item("AllowBack").Value
        Else

          ' Goes through the ID setter, so a changed key is reported to PropertyChange as
          ' "IDWorkList" and can be cancelled like any other field.
          objWorkList.IDWorkList = pbWorkList.Properties.Item("IDWorkList").Value
          objWorkList.WorkFlowID = pbWorkList.Properties.Item("WorkFlowID").RawValue.ToInt32
          objWorkList.wStep = pbWorkList.Properties.Item("wStep").Value
          objWorkList.Title = pbWorkList.Properties.Item("Title").Value
          objWorkList.Summary = pbWorkList.Properties.Item("Summary").Value
          objWorkList.ToValue = pbWorkList.Properties.Item("ToValue").Value
          objWorkList.FromValue = pbWorkList.Properties.Item("FromValue").Value
          objWorkList.Approx = pbWorkList.Properties.Item("Approx").Value
          objWorkList.Sort = pbWorkList.Properties.Item("Sort").Value
          objWorkList.WholeStep = pbWorkList.Properties.Item("WholeStep").Value
          objWorkList.updateRoles = pbWorkList.Properties.Item("updateRoles").Value
          objWorkList.wrkInternal = pbWorkList.Properties.Item("wrkInternal").Value
          objWorkList.wrkTabIndex = pbWorkList.Properties.Item("wrkTabIndex").Value
          objWorkList.wrkTabID = pbWorkList.Properties.Item("wrkTabID").RawValue.ToInt32
          objWorkList.wrkElementsID = pbWorkList.Properties.Item("wrkElementsID").RawValue.ToInt32
          objWorkList.wrkPortalID = pbWorkList.Properties.Item("wrkPortalID").RawValue.ToInt32
          objWorkList.wrkURL = pbWorkList.Properties.Item("wrkURL").Value
          objWorkList.AppendVars = pbWorkList.Properties.Item("AppendVars").Value
          objWorkList.Release = pbWorkList.Properties.Item("Release").Value
          objWorkList.LastUpdated = pbWorkList.Properties.Item("LastUpdated").Value
          objWorkList.listImage = pbWorkList.Properties.Item("listImage").Value
          objWorkList.listIcon = pbWorkList.Properties.Item("listIcon").Value
          objWorkList.AllowBack = pbWorkList.Properties.Item("AllowBack").Value
        End If
      Catch ex As Exception
        If Me.ThrowErrors Then
          RaiseError(Me, ex)
        Else 'If

          ExceptionManager.Publish(ex)
        End If 'If
        ' The result is False after any handled error, even if most fields were already copied.
        blnResults = False
      End Try
      Return blnResults
    End Function

    ''' <summary>
    ''' Creates a new editable bag, replacing the caller's variable, and adds one spec per field in
    ''' the same order as the DataSet columns. Titles, categories and descriptions come from the
    ''' Properties entries registered by LoadProperties. On error, the caller's variable and the
    ''' return value are both Nothing.
    ''' </summary>
    Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
      Dim pdWorkList As PropertySpec

      Try
        pbBag = New PropertyBag
        pdWorkList = New PropertySpec("IDWorkList", Me.Properties("IDWorkList").Title, GetType(Integer), Me.Properties("IDWorkList").Category, Me.Properties("IDWorkList").Description)
        ' Only the key spec is marked read-only, so the key cannot be edited in the bag while
        ' every other field can.
        pdWorkList.IsReadOnly = True
        ' Assigned even when Nothing, so a bag built without a DisplayProperty argument carries
        ' Nothing there.
        pbBag.DisplayProperty = DisplayProperty
        ' With no DefaultProperty argument, the key becomes the default property.
        If DefaultProperty Is Nothing Then
          pbBag.DefaultProperty = "IDWorkList"
        Else
          pbBag.DefaultProperty = DefaultProperty
        End If
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("WorkFlowID", Me.Properties("WorkFlowID").Title, GetType(Integer), Me.Properties("WorkFlowID").Category, Me.Properties("WorkFlowID").Description)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("wStep", Me.Properties("wStep").Title, GetType(Integer), Me.Properties("wStep").Category, Me.Properties("wStep").Description)
        pbBag.Properties.Add(pdWorkList)

        ' String fields get a PropertyTextSpec with an empty string and a number that differs from
        ' field to field. Keep each field's arguments as they are when reordering or adding specs.
        pdWorkList = New PropertyTextSpec("Title", Me.Properties("Title").Title, GetType(String), Me.Properties("Title").Category, Me.Properties("Title").Description, "", 200)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertyTextSpec("Summary", Me.Properties("Summary").Title, GetType(String), Me.Properties("Summary").Category, Me.Properties("Summary").Description, "", 500)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertyTextSpec("ToValue", Me.Properties("ToValue").Title, GetType(String), Me.Properties("ToValue").Category, Me.Properties("ToValue").Description, "", 50)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertyTextSpec("FromValue", Me.Properties("FromValue").Title, GetType(String), Me.Properties("FromValue").Category, Me.Properties("FromValue").Description, "", 50)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertyTextSpec("Approx", Me.Properties("Approx").Title, GetType(String), Me.Properties("Approx").Category, Me.Properties("Approx").Description, "", 50)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("Sort", Me.Properties("Sort").Title, GetType(Integer), Me.Properties("Sort").Category, Me.Properties("Sort").Description)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("WholeStep", Me.Properties("WholeStep").Title, GetType(Boolean), Me.Properties("WholeStep").Category, Me.Properties("WholeStep").Description)
        pbBag.Properties.Add(pdWorkList)

        ' updateRoles gets a PropertyRoleSpec with True here, as it does in the preview bag,
        ' unlike the other string fields, which use text specs in this bag.
        pdWorkList = New PropertyRoleSpec("updateRoles", Me.Properties("updateRoles").Title, GetType(String), Me.Properties("updateRoles").Category, Me.Properties("updateRoles").Description, True)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("wrkInternal", Me.Properties("wrkInternal").Title, GetType(Boolean), Me.Properties("wrkInternal").Category, Me.Properties("wrkInternal").Description)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("wrkTabIndex", Me.Properties("wrkTabIndex").Title, GetType(Integer), Me.Properties("wrkTabIndex").Category, Me.Properties("wrkTabIndex").Description)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("wrkTabID", Me.Properties("wrkTabID").Title, GetType(Integer), Me.Properties("wrkTabID").Category, Me.Properties("wrkTabID").Description)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("wrkElementsID", Me.Properties("wrkElementsID").Title, GetType(Integer), Me.Properties("wrkElementsID").Category, Me.Properties("wrkElementsID").Description)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("wrkPortalID", Me.Properties("wrkPortalID").Title, GetType(Integer), Me.Properties("wrkPortalID").Category, Me.Properties("wrkPortalID").Description)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertyTextSpec("wrkURL", Me.Properties("wrkURL").Title, GetType(String), Me.Properties("wrkURL").Category, Me.Properties("wrkURL").Description, "", 400)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertyTextSpec("AppendVars", Me.Properties("AppendVars").Title, GetType(String), Me.Properties("AppendVars").Category, Me.Properties("AppendVars").Description, "", 150)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("Release", Me.Properties("Release").Title, GetType(Integer), Me.Properties("Release").Category, Me.Properties("Release").Description)
        pbBag.Properties.Add(pdWorkList)

        ' The spec type is DateTime, which matches the Date field and the DataSet column type.
        pdWorkList = New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertyTextSpec("listImage", Me.Properties("listImage").Title, GetType(String), Me.Properties("listImage").Category, Me.Properties("listImage").Description, "", 400)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertyTextSpec("listIcon", Me.Properties("listIcon").Title, GetType(String), Me.Properties("listIcon").Category, Me.Properties("listIcon").Description, "", 400)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("AllowBack", Me.Properties("AllowBack").Title, GetType(Integer), Me.Properties("AllowBack").Category, Me.Properties("AllowBack").Description)
        pbBag.Properties.Add(pdWorkList)

      Catch ex As Exception
        If Me.ThrowErrors Then
          RaiseError(Me, ex)
        Else 'If

          ExceptionManager.Publish(ex)
        End If 'If
        ' Clearing the ByRef bag here means callers that test either the argument or the return
        ' value both see the failure.
        pbBag = Nothing
      End Try 'Try
      Return pbBag
    End Function

    ''' <summary>
    ''' Builds the same fields in the same order as CreatePropertyBag, with the same key settings.
    ''' Every string field uses a PropertyRoleSpec with True instead of a text spec, and at the end
    ''' the whole bag gets the IsReadOnly flag, which defaults to True.
    ''' </summary>
    Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
      Dim pdWorkList As PropertySpec

      Try
        pbBag = New PropertyBag
        pdWorkList = New PropertySpec("IDWorkList", Me.Properties("IDWorkList").Title, GetType(Integer), Me.Properties("IDWorkList").Category, Me.Properties("IDWorkList").Description)
        pdWorkList.IsReadOnly = True
        pbBag.DisplayProperty = DisplayProperty
        If DefaultProperty Is Nothing Then
          pbBag.DefaultProperty = "IDWorkList"
        Else
          pbBag.DefaultProperty = DefaultProperty
        End If
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("WorkFlowID", Me.Properties("WorkFlowID").Title, GetType(Integer), Me.Properties("WorkFlowID").Category, Me.Properties("WorkFlowID").Description)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("wStep", Me.Properties("wStep").Title, GetType(Integer), Me.Properties("wStep").Category, Me.Properties("wStep").Description)
        pbBag.Properties.Add(pdWorkList)

        ' Title, and every other string field below, uses the role spec here. Code that reads
        ' preview values must therefore not expect text-spec behaviour.
        pdWorkList = New PropertyRoleSpec("Title", Me.Properties("Title").Title, GetType(String), Me.Properties("Title").Category, Me.Properties("Title").Description, True)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertyRoleSpec("Summary", Me.Properties("Summary").Title, GetType(String), Me.Properties("Summary").Category, Me.Properties("Summary").Description, True)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertyRoleSpec("ToValue", Me.Properties("ToValue").Title, GetType(String), Me.Properties("ToValue").Category, Me.Properties("ToValue").Description, True)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertyRoleSpec("FromValue", Me.Properties("FromValue").Title, GetType(String), Me.Properties("FromValue").Category, Me.Properties("FromValue").Description, True)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertyRoleSpec("Approx", Me.Properties("Approx").Title, GetType(String), Me.Properties("Approx").Category, Me.Properties("Approx").Description, True)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("Sort", Me.Properties("Sort").Title, GetType(Integer), Me.Properties("Sort").Category, Me.Properties("Sort").Description)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("WholeStep", Me.Properties("WholeStep").Title, GetType(Boolean), Me.Properties("WholeStep").Category, Me.Properties("WholeStep").Description)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertyRoleSpec("updateRoles", Me.Properties("updateRoles").Title, GetType(String), Me.Properties("updateRoles").Category, Me.Properties("updateRoles").Description, True)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("wrkInternal", Me.Properties("wrkInternal").Title, GetType(Boolean), Me.Properties("wrkInternal").Category, Me.Properties("wrkInternal").Description)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("wrkTabIndex", Me.Properties("wrkTabIndex").Title, GetType(Integer), Me.Properties("wrkTabIndex").Category, Me.Properties("wrkTabIndex").Description)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("wrkTabID", Me.Properties("wrkTabID").Title, GetType(Integer), Me.Properties("wrkTabID").Category, Me.Properties("wrkTabID").Description)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("wrkElementsID", Me.Properties("wrkElementsID").Title, GetType(Integer), Me.Properties("wrkElementsID").Category, Me.Properties("wrkElementsID").Description)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("wrkPortalID", Me.Properties("wrkPortalID").Title, GetType(Integer), Me.Properties("wrkPortalID").Category, Me.Properties("wrkPortalID").Description)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertyRoleSpec("wrkURL", Me.Properties("wrkURL").Title, GetType(String), Me.Properties("wrkURL").Category, Me.Properties("wrkURL").Description, True)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertyRoleSpec("AppendVars", Me.Properties("AppendVars").Title, GetType(String), Me.Properties("AppendVars").Category, Me.Properties("AppendVars").Description, True)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("Release", Me.Properties("Release").Title, GetType(Integer), Me.Properties("Release").Category, Me.Properties("Release").Description)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertyRoleSpec("listImage", Me.Properties("listImage").Title, GetType(String), Me.Properties("listImage").Category, Me.Properties("listImage").Description, True)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertyRoleSpec("listIcon", Me.Properties("listIcon").Title, GetType(String), Me.Properties("listIcon").Category, Me.Properties("listIcon").Description, True)
        pbBag.Properties.Add(pdWorkList)

        pdWorkList = New PropertySpec("AllowBack", Me.Properties("AllowBack").Title, GetType(Integer), Me.Properties("AllowBack").Category, Me.Properties("AllowBack").Description)
        pbBag.Properties.Add(pdWorkList)

        ' Set only after every spec has been added. A failure earlier returns Nothing rather than
        ' a bag with the wrong read-only state.
        pbBag.IsReadOnly = IsReadOnly

      Catch ex As Exception
        If Me.ThrowErrors Then
          RaiseError(Me, ex)
        Else 'If

          ExceptionManager.Publish(ex)
        End If 'If
        pbBag = Nothing
      End Try 'Try
      Return pbBag
    End Function
#End Region

#Region "Base Overrides"

    ''' <summary>
    ''' Registers a PropertyDefinition under each field name. These keys are what CreatePropertyBag
    ''' and CreatePreviewBag look up for titles and descriptions. A new field needs an entry here
    ''' and matching code in the constructors, Fill, CreateDataset, the DataSet copy methods and all
    ''' the bag methods.
    ''' </summary>
    Protected Overrides Sub LoadProperties()
      Properties.Add("IDWorkList", New PropertyDefinition("IDWorkList"))
      Properties.Add("WorkFlowID", New PropertyDefinition("WorkFlowID"))
      Properties.Add("wStep", New PropertyDefinition("wStep"))
      Properties.Add("Title", New PropertyDefinition("Title"))
      Properties.Add("Summary", New PropertyDefinition("Summary"))
      Properties.Add("ToValue", New PropertyDefinition("ToValue"))
      Properties.Add("FromValue", New PropertyDefinition("FromValue"))
      Properties.Add("Approx", New PropertyDefinition("Approx"))
      Properties.Add("Sort", New PropertyDefinition("Sort"))
      Properties.Add("WholeStep", New PropertyDefinition("WholeStep"))
      Properties.Add("updateRoles", New PropertyDefinition("updateRoles"))
      Properties.Add("wrkInternal", New PropertyDefinition("wrkInternal"))
      Properties.Add("wrkTabIndex", New PropertyDefinition("wrkTabIndex"))
      Properties.Add("wrkTabID", New PropertyDefinition("wrkTabID"))
      Properties.Add("wrkElementsID", New PropertyDefinition("wrkElementsID"))
      Properties.Add("wrkPortalID", New PropertyDefinition("wrkPortalID"))
      Properties.Add("wrkURL", New PropertyDefinition("wrkURL"))
      Properties.Add("AppendVars", New PropertyDefinition("AppendVars"))
      Properties.Add("Release", New PropertyDefinition("Release"))
      Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated"))
      Properties.Add("listImage", New PropertyDefinition("listImage"))
      Properties.Add("listIcon", New PropertyDefinition("listIcon"))
      Properties.Add("AllowBack", New PropertyDefinition("AllowBack"))
    End Sub
#End Region

#Region "Implements IConvertible"

    ''' <summary>
    ''' Reports Object as the type code, so Convert and other IConvertible users treat a record as
    ''' an object while the conversions below turn its key into a number.
    ''' </summary>
    Public Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
      Return TypeCode.Object
    End Function

    ''' <summary>
    ''' The format provider is ignored here and in every conversion below.
    ''' </summary>
    Public Function ToBoolean(ByVal provider As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
      ' True only for a positive key: ID 5 gives True, while 0 or -3 give False, so an unsaved
      ' record converts to False.
      If _IDWorkList > 0 Then Return True Else Return False
    End Function

    Public Function ToByte(ByVal provider As IFormatProvider) As Byte Implements IConvertible.ToByte
      ' Convert.ToByte checks the range: an ID of 300 or any negative ID throws an overflow error
      ' instead of wrapping around.
      Return Convert.ToByte(_IDWorkList)
    End Function

    Public Function ToChar(ByVal provider As IFormatProvider) As Char Implements IConvertible.ToChar
      ' Treats the key as a character code, so ID 65 gives 'A'. Negative keys or keys above the
      ' Char range throw.
      Return Convert.ToChar(_IDWorkList)
    End Function

    Public Function ToDateTime(ByVal provider As IFormatProvider) As Date Implements IConvertible.ToDateTime
      ' The only conversion that does not use the key; it returns the LastUpdated timestamp.
      Return _LastUpdated
    End Function

    Public Function ToDecimal(ByVal provider As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
      ' Any integer key fits a Decimal exactly, so this conversion never fails.
      Return Convert.ToDecimal(_IDWorkList)
    End Function

    Public Function ToDouble(ByVal provider As IFormatProvider) As Double Implements IConvertible.ToDouble
      Return Convert.ToDouble(_IDWorkList)
    End Function

    Public Function ToInt16(ByVal provider As IFormatProvider) As Short Implements IConvertible.ToInt16
      ' Keys outside the Short range, for example 40000, throw an overflow error.
      Return Convert.ToInt16(_IDWorkList)
    End Function

    Public Function ToInt32(ByVal provider As IFormatProvider) As Integer Implements IConvertible.ToInt32
      ' Returns the key field as it is, with no range check needed.
      Return _IDWorkList
    End Function

    Public Function ToInt64(ByVal provider As IFormatProvider) As Long Implements IConvertible.ToInt64
      Return Convert.ToInt64(_IDWorkList)
    End Function

    Public Function ToSByte(ByVal provider As IFormatProvider) As SByte Implements IConvertible.ToSByte
      ' Valid only for keys from -128 to 127; any other key throws an overflow error.
      Return Convert.ToSByte(_IDWorkList)
    End Function

    Public Function ToSingle(ByVal provider As IFormatProvider) As Single Implements IConvertible.ToSingle
      ' Widens the key to Single. Large keys may lose precision at the low end, but no error is
      ' raised.
      Return Convert.ToSingle(_IDWorkList)
    End Function

    Public Overloads Function ToString(ByVal provider As IFormatProvider) As String Implements IConvertible.ToString
      ' Gives the same digits as the parameterless ToString, for example "42" for ID 42,
      ' regardless of the provider argument.
      Return Convert.ToString(_IDWorkList)
    End Function

    Public Function ToType(ByVal conversionType As Type, ByVal provider As IFormatProvider) As Object Implements IConvertible.ToType
      ' Converts the integer key, not the record, so requesting String gives "42" for ID 42, and
      ' requesting a type that an Int32 cannot convert to fails inside Convert.ChangeType.
      Return Convert.ChangeType(_IDWorkList, conversionType)
    End Function

    Public Function ToUInt16(ByVal provider As IFormatProvider) As UShort Implements IConvertible.ToUInt16
      ' Any negative key throws here, and so does a key above 65535.
      Return Convert.ToUInt16(_IDWorkList)
    End Function

    Public Function ToUInt32(ByVal provider As IFormatProvider) As UInteger Implements IConvertible.ToUInt32
      ' Negative keys throw an overflow error; zero and positive keys convert unchanged.
      Return Convert.ToUInt32(_IDWorkList)
    End Function

    Public Function ToUInt64(ByVal provider As IFormatProvider) As ULong Implements IConvertible.ToUInt64
      ' Negative keys throw an overflow error, as with the other unsigned conversions.
      Return Convert.ToUInt64(_IDWorkList)
    End Function

#End Region
  End Class
End Namespace
