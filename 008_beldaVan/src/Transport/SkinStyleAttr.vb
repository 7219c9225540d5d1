' Holds one skin style attribute record as an editable object and converts it to and from a
' one-table DataSet, Support PropertyBag instances and XML attributes. Public setters share one
' protocol: skip unchanged values, announce the change to PropertyChange with new and old values,
' honour a cancel flag, then mark the object dirty and revalidate. Constructors, Fill and the
' readers that target this instance write the fields directly and bypass that protocol. Bag
' layouts come from CreatePropertyBag or CreatePreviewBag, using definitions that LoadProperties
' registers, and the readers then fill values by the same names.
Imports System.Xml.Serialization
Imports beldaVan.Core
Namespace Transport

   ''' <summary>
   ''' Serializable plus XmlRoot make XmlSerializer write the object as a SkinStyleAttr element.
   ''' Every data property below maps to an XML attribute of that element, and ID is excluded so the
   ''' key is written only once, under IDSkinStyleAttr.
   ''' </summary>
   <Serializable(), _
   XmlRoot("SkinStyleAttr")> _
   Public Class SkinStyleAttr
      Inherits Base
      Implements IConvertible

#Region "Storage"
      ''' <summary>
      ''' Backing key. Equals, both ToString members and every IConvertible conversion except
      ''' GetTypeCode and ToDateTime derive their result from this value, and CreateDataset makes
      ''' the matching column the table's primary key.
      ''' </summary>
      Private _IDSkinStyleAttr As Int32 = 0
      ''' <summary>
      ''' Plain integer field with a default of 0; like the fields after it, only the setter
      ''' protocol, the constructors, Fill and the readers change it.
      ''' </summary>
      Private _SkinStylesID As Int32 = 0
      Private _StyleType As Int32 = 0
      ''' <summary>
      ''' String fields start as empty strings rather than Nothing, so ToDataSet and the bag
      ''' builders receive text from a freshly constructed object.
      ''' </summary>
      Private _StyleName As String = ""
      Private _StyleAdjust As Int32 = 0
      Private _StyleColor As String = ""
      Private _StyleFile As String = ""
      Private _StyleValue As String = ""
      Private _StyleDefinition As String = ""
      Private _Release As Int32 = 0
      ''' <summary>
      ''' Initialised from the clock when the object is constructed, so a default-constructed
      ''' instance carries its creation time until Fill, a setter or a reader replaces it.
      ''' </summary>
      Private _LastUpdated As DateTime = Now()
#End Region

      ''' <summary>
      ''' Sets the validity flag to True unconditionally, so no combination of field values marks
      ''' this record invalid; every setter, constructor and Fill still calls it after changing
      ''' state.
      ''' </summary>
      Public Overrides Sub Validate()
        _Valid = True
      End Sub

      ''' <summary>
      ''' Parameterless constructor that XmlSerializer requires and that FromDataSet and
      ''' FromPropertyBag use when they create fresh instances; all fields keep their declared
      ''' defaults.
      ''' </summary>
      Public Sub New()
         MyBase.New("SkinStyleAttr")
         Validate()
      End Sub

      ''' <summary>
      ''' Same as the parameterless constructor, except that it stores the given cache manager in
      ''' the inherited Cache property before validating.
      ''' </summary>
      Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
         MyBase.New("SkinStyleAttr")
         Me.Cache = aCache
         Validate()
      End Sub

      ''' <summary>
      ''' Builds a fully populated record in one step by assigning the backing fields directly, so
      ''' no PropertyChange notification is raised and the dirty flag is not touched.
      ''' </summary>
      Public Sub New(ByVal IDSkinStyleAttr As Int32, ByVal SkinStylesID As Int32, ByVal StyleType As Int32, ByVal StyleName As String, ByVal StyleAdjust As Int32, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Int32, ByVal LastUpdated As DateTime)
         MyBase.New("SkinStyleAttr")


         _IDSkinStyleAttr = IDSkinStyleAttr
         _SkinStylesID = SkinStylesID
         _StyleType = StyleType
         _StyleName = StyleName
         _StyleAdjust = StyleAdjust
         _StyleColor = StyleColor
         _StyleFile = StyleFile
         _StyleValue = StyleValue
         _StyleDefinition = StyleDefinition
         _Release = Release
         _LastUpdated = LastUpdated
         Validate()
      End Sub

      ''' <summary>
      ''' Overwrites every field of an existing instance without change notification or dirty
      ''' marking. FromDataSet calls it to load each row into a new array element, passing the row
      ''' values in this parameter order.
      ''' </summary>
      Public Sub Fill(ByVal IDSkinStyleAttr As Int32, ByVal SkinStylesID As Int32, ByVal StyleType As Int32, ByVal StyleName As String, ByVal StyleAdjust As Int32, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Int32, ByVal LastUpdated As DateTime)


         _IDSkinStyleAttr = IDSkinStyleAttr
         _SkinStylesID = SkinStylesID
         _StyleType = StyleType
         _StyleName = StyleName
         _StyleAdjust = StyleAdjust
         _StyleColor = StyleColor
         _StyleFile = StyleFile
         _StyleValue = StyleValue
         _StyleDefinition = StyleDefinition
         _Release = Release
         _LastUpdated = LastUpdated
         Validate()
      End Sub

      ''' <summary>
      ''' Returns only the key as text; for example, an ID of 42 gives "42", whatever the other
      ''' fields hold.
      ''' </summary>
      Public Overloads Function ToString() As String
         Return _IDSkinStyleAttr.ToString
      End Function

      ''' <summary>
      ''' Two instances are equal when they have exactly the same runtime type and the same ID. All
      ''' other fields are ignored, so two records that both have ID 0 compare equal even if their
      ''' contents differ.
      ''' </summary>
      Public Overrides Function Equals(ByVal obj As Object) As Boolean
         ' Comparing GetType rather than using TypeOf keeps a subclass instance from comparing
         ' equal to a plain SkinStyleAttr. The Nothing test comes first so that obj.GetType is
         ' never called on Nothing.
         If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
            Return False
         End If
         Return CType(obj, SkinStyleAttr).IDSkinStyleAttr = Me.IDSkinStyleAttr
      End Function

#Region "Public Properties"
      ''' <summary>
      ''' The base class's key property, hidden from XML serialization and from property grids. Its
      ''' setter holds the single change protocol for the key, which the IDSkinStyleAttr property
      ''' reuses.
      ''' </summary>
      <XmlIgnore(), _
      System.ComponentModel.Browsable(False)> _
      Overrides Property ID() As Integer
         Get
            Return _IDSkinStyleAttr
         End Get
         Set(ByVal Value As Integer)
            ' Assigning the current value does nothing: no notification, no dirty flag and no
            ' revalidation.
            If Not Value = _IDSkinStyleAttr Then
               Dim blnCancel As Boolean = False
               ' PropertyChange receives the property name, the proposed value and the current
               ' value. If it leaves blnCancel True, the assignment is abandoned and the field
               ' keeps its old value. The name passed is IDSkinStyleAttr, not ID, so listeners see
               ' one name whichever key property was set.
               PropertyChange(Me, "IDSkinStyleAttr", Value, _IDSkinStyleAttr, blnCancel)
               If Not blnCancel Then
                  ' The dirty flag is set only after a change that was not cancelled, and before
                  ' the field is overwritten.
                  _IsDirty = True
                  _IDSkinStyleAttr = Value
                  Validate()
               End If
            End If
         End Set
      End Property

      ''' <summary>
      ''' XML and descriptive face of the key. It reads the field directly but routes writes through
      ''' ID, so the key has one change path.
      ''' </summary>
      <XmlAttribute("IDSkinStyleAttr"), _
      System.ComponentModel.Description("The unique id assigned to the record")> _
      Public Property IDSkinStyleAttr() As Int32
         Get
            Return _IDSkinStyleAttr
         End Get
         Set(ByVal Value As Int32)
            ' Delegating keeps the equality check, the cancel flag and the dirty marking identical
            ' for both key properties.
            ID = Value
         End Set
      End Property

      ''' <summary>
      ''' Uses the same protocol as ID: compare, notify with the new and old values, honour
      ''' cancellation, then mark dirty, store and revalidate.
      ''' </summary>
      <XmlAttribute("SkinStylesID"), _
      System.ComponentModel.Description("")> _
      Public Property SkinStylesID() As Int32
         Get
            Return _SkinStylesID
         End Get
         Set(ByVal Value As Int32)
            If Not Value = _SkinStylesID Then
               Dim blnCancel As Boolean = False
               PropertyChange(Me, "SkinStylesID", Value, _SkinStylesID, blnCancel)
               If Not blnCancel Then
                  _IsDirty = True
                  _SkinStylesID = Value
                  Validate()
               End If
            End If
         End Set
      End Property

      ''' <summary>
      ''' As with every setter here, an unchanged value leaves the dirty flag as it was, so a caller
      ''' can reassign loaded values without creating false edits.
      ''' </summary>
      <XmlAttribute("StyleType"), _
      System.ComponentModel.Description("")> _
      Public Property StyleType() As Int32
         Get
            Return _StyleType
         End Get
         Set(ByVal Value As Int32)
            If Not Value = _StyleType Then
               Dim blnCancel As Boolean = False
               PropertyChange(Me, "StyleType", Value, _StyleType, blnCancel)
               If Not blnCancel Then
                  _IsDirty = True
                  _StyleType = Value
                  Validate()
               End If
            End If
         End Set
      End Property

      <XmlAttribute("StyleName"), _
      System.ComponentModel.Description("")> _
      Public Property StyleName() As String
         Get
            Return _StyleName
         End Get
         Set(ByVal Value As String)
            ' VB's = treats Nothing and an empty string as equal, so setting Nothing while the
            ' field holds "" (or the reverse) counts as no change and is ignored.
            If Not Value = _StyleName Then
               Dim blnCancel As Boolean = False
               PropertyChange(Me, "StyleName", Value, _StyleName, blnCancel)
               If Not blnCancel Then
                  _IsDirty = True
                  _StyleName = Value
                  Validate()
               End If
            End If
         End Set
      End Property

      <XmlAttribute("StyleAdjust"), _
      System.ComponentModel.Description("")> _
      Public Property StyleAdjust() As Int32
         Get
            Return _StyleAdjust
         End Get
         Set(ByVal Value As Int32)
            ' Integer fields compare by value, so assigning 5 over 5 is skipped, while 5 over 6
            ' runs the full notify, dirty and validate sequence.
            If Not Value = _StyleAdjust Then
               Dim blnCancel As Boolean = False
               PropertyChange(Me, "StyleAdjust", Value, _StyleAdjust, blnCancel)
               If Not blnCancel Then
                  _IsDirty = True
                  _StyleAdjust = Value
                  Validate()
               End If
            End If
         End Set
      End Property

      <XmlAttribute("StyleColor"), _
      System.ComponentModel.Description("")> _
      Public Property StyleColor() As String
         Get
            Return _StyleColor
         End Get
         Set(ByVal Value As String)
            If Not Value = _StyleColor Then
               Dim blnCancel As Boolean = False
               PropertyChange(Me, "StyleColor", Value, _StyleColor, blnCancel)
               If Not blnCancel Then
                  _IsDirty = True
                  _StyleColor = Value
                  Validate()
               End If
            End If
         End Set
      End Property

      <XmlAttribute("StyleFile"), _
      System.ComponentModel.Description("")> _
      Public Property StyleFile() As String
         Get
            Return _StyleFile
         End Get
         Set(ByVal Value As String)
            ' The same Nothing-equals-empty rule applies here and to the other string setters, so
            ' switching between Nothing and "" never marks the record dirty.
            If Not Value = _StyleFile Then
               Dim blnCancel As Boolean = False
               PropertyChange(Me, "StyleFile", Value, _StyleFile, blnCancel)
               If Not blnCancel Then
                  _IsDirty = True
                  _StyleFile = Value
                  Validate()
               End If
            End If
         End Set
      End Property

      <XmlAttribute("StyleValue"), _
      System.ComponentModel.Description("")> _
      Public Property StyleValue() As String
         Get
            Return _StyleValue
         End Get
         Set(ByVal Value As String)
            If Not Value = _StyleValue Then
               Dim blnCancel As Boolean = False
               PropertyChange(Me, "StyleValue", Value, _StyleValue, blnCancel)
               If Not blnCancel Then
                  _IsDirty = True
                  _StyleValue = Value
                  Validate()
               End If
            End If
         End Set
      End Property

      <XmlAttribute("StyleDefinition"), _
      System.ComponentModel.Description("")> _
      Public Property StyleDefinition() As String
         Get
            Return _StyleDefinition
         End Get
         Set(ByVal Value As String)
            If Not Value = _StyleDefinition Then
               Dim blnCancel As Boolean = False
               PropertyChange(Me, "StyleDefinition", Value, _StyleDefinition, blnCancel)
               If Not blnCancel Then
                  _IsDirty = True
                  _StyleDefinition = Value
                  Validate()
               End If
            End If
         End Set
      End Property

      ''' <summary>
      ''' LoadProperties gives this field its own display strings, unlike the plain style fields, so
      ''' its bag spec shows that text.
      ''' </summary>
      <XmlAttribute("Release"), _
      System.ComponentModel.Description("")> _
      Public Property Release() As Int32
         Get
            Return _Release
         End Get
         Set(ByVal Value As Int32)
            If Not Value = _Release Then
               Dim blnCancel As Boolean = False
               PropertyChange(Me, "Release", Value, _Release, blnCancel)
               If Not blnCancel Then
                  _IsDirty = True
                  _Release = Value
                  Validate()
               End If
            End If
         End Set
      End Property

      <XmlAttribute("LastUpdated"), _
      System.ComponentModel.Description("The last time the record was updated")> _
      Public Property LastUpdated() As DateTime
         Get
            Return _LastUpdated
         End Get
         Set(ByVal Value As DateTime)
            ' DateTime equality compares ticks, so a value that differs only by a fraction of a
            ' second still counts as a change and is announced.
            If Not Value = _LastUpdated Then
               Dim blnCancel As Boolean = False
               PropertyChange(Me, "LastUpdated", Value, _LastUpdated, blnCancel)
               If Not blnCancel Then
                  _IsDirty = True
                  _LastUpdated = Value
                  Validate()
               End If
            End If
         End Set
      End Property

#End Region

#Region "Public Methods"

      ''' <summary>
      ''' With no array, returns a one-row DataSet built from this instance's fields. With an array,
      ''' it builds one row per element, read through the public properties, and ignores this
      ''' instance's own fields. CreateDataset fixes the column names, the types and the primary key
      ''' on IDSkinStyleAttr.
      ''' </summary>
      Public Function ToDataSet(Optional ByRef objSkinStyleAttr As SkinStyleAttr() = Nothing) As DataSet
         Dim dsSkinStyleAttr As DataSet
         Dim dtrSkinStyleAttr As DataRow
         Dim iSkinStyleAttr As SkinStyleAttr

         Try
            ' If CreateDataset fails, it has already reported the error, and this method falls
            ' through to Return Nothing.
            If CreateDataset(dsSkinStyleAttr) Then
               If objSkinStyleAttr Is Nothing Then
                  dtrSkinStyleAttr = dsSkinStyleAttr.Tables("SkinStyleAttr").NewRow
                  dtrSkinStyleAttr("IDSkinStyleAttr") = _IDSkinStyleAttr
                  dtrSkinStyleAttr("SkinStylesID") = _SkinStylesID
                  dtrSkinStyleAttr("StyleType") = _StyleType
                  dtrSkinStyleAttr("StyleName") = _StyleName
                  dtrSkinStyleAttr("StyleAdjust") = _StyleAdjust
                  dtrSkinStyleAttr("StyleColor") = _StyleColor
                  dtrSkinStyleAttr("StyleFile") = _StyleFile
                  dtrSkinStyleAttr("StyleValue") = _StyleValue
                  dtrSkinStyleAttr("StyleDefinition") = _StyleDefinition
                  dtrSkinStyleAttr("Release") = _Release
                  dtrSkinStyleAttr("LastUpdated") = _LastUpdated
                  dsSkinStyleAttr.Tables("SkinStyleAttr").Rows.Add(dtrSkinStyleAttr)
               Else
                  ' Each element becomes a row, and an empty array yields the schema with no rows.
                  ' Two elements that share an ID break the primary-key constraint at Rows.Add,
                  ' which lands in the Catch and makes the whole call return Nothing; a Nothing
                  ' element does the same.
                  For Each iSkinStyleAttr In objSkinStyleAttr
                     dtrSkinStyleAttr = dsSkinStyleAttr.Tables("SkinStyleAttr").NewRow
                     dtrSkinStyleAttr("IDSkinStyleAttr") = iSkinStyleAttr.ID
                     dtrSkinStyleAttr("SkinStylesID") = iSkinStyleAttr.SkinStylesID
                     dtrSkinStyleAttr("StyleType") = iSkinStyleAttr.StyleType
                     dtrSkinStyleAttr("StyleName") = iSkinStyleAttr.StyleName
                     dtrSkinStyleAttr("StyleAdjust") = iSkinStyleAttr.StyleAdjust
                     dtrSkinStyleAttr("StyleColor") = iSkinStyleAttr.StyleColor
                     dtrSkinStyleAttr("StyleFile") = iSkinStyleAttr.StyleFile
                     dtrSkinStyleAttr("StyleValue") = iSkinStyleAttr.StyleValue
                     dtrSkinStyleAttr("StyleDefinition") = iSkinStyleAttr.StyleDefinition
                     dtrSkinStyleAttr("Release") = iSkinStyleAttr.Release
                     dtrSkinStyleAttr("LastUpdated") = iSkinStyleAttr.LastUpdated
                     dsSkinStyleAttr.Tables("SkinStyleAttr").Rows.Add(dtrSkinStyleAttr)
                  Next
               End If
               Return dsSkinStyleAttr
            End If
         Catch ex As Exception
            ' Errors go either to RaiseError or to the Exception Management Application Block's
            ' Publish, chosen by ThrowErrors. If RaiseError returns, the caller still gets
            ' Nothing.
            If ThrowErrors Then RaiseError(Me, ex) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
         End Try
         Return Nothing
      End Function

      ''' <summary>
      ''' Reads the table at TableIndex through a DataView. With no array argument, the first row
      ''' overwrites this instance's fields directly. With an array argument, the ByRef array is
      ''' replaced by a new one that holds one filled SkinStyleAttr per row. Returns False for a
      ''' Nothing or empty table or any conversion error.
      ''' </summary>
      Public Function FromDataSet(ByRef dsSkinStyleAttr As DataSet, Optional ByRef objSkinStyleAttr As SkinStyleAttr() = Nothing, Optional ByVal TableIndex As Int32 = 0) As Boolean
         If dsSkinStyleAttr Is Nothing Then Return False
         Dim dvSkinStyleAttr As DataView
         Dim dvrSkinStyleAttr As DataRowView
         Dim iTmp As Int32
         Dim blnSuccess As Boolean = True
         Try
            ' Tables(TableIndex) throws for an index past the last table; the exception is caught
            ' below and the method returns False.
            dvSkinStyleAttr = New DataView(dsSkinStyleAttr.Tables(TableIndex))
            If dvSkinStyleAttr.Count > 0 Then
               iTmp = 0
               If objSkinStyleAttr Is Nothing Then
                  ' Only the first row is used here and the remaining rows are ignored. The field
                  ' writes bypass the setters, so loading neither marks the object dirty nor
                  ' raises PropertyChange.
                  dvrSkinStyleAttr = dvSkinStyleAttr(0)
                  ' Each assignment converts the Object from the row implicitly. A DBNull value
                  ' throws InvalidCastException; fields assigned before the failing column keep
                  ' their new values, and the method returns False.
                  _IDSkinStyleAttr = dvrSkinStyleAttr("IDSkinStyleAttr")
                  _SkinStylesID = dvrSkinStyleAttr("SkinStylesID")
                  _StyleType = dvrSkinStyleAttr("StyleType")
                  _StyleName = dvrSkinStyleAttr("StyleName")
                  _StyleAdjust = dvrSkinStyleAttr("StyleAdjust")
                  _StyleColor = dvrSkinStyleAttr("StyleColor")
                  _StyleFile = dvrSkinStyleAttr("StyleFile")
                  _StyleValue = dvrSkinStyleAttr("StyleValue")
                  _StyleDefinition = dvrSkinStyleAttr("StyleDefinition")
                  _Release = dvrSkinStyleAttr("Release")
                  _LastUpdated = dvrSkinStyleAttr("LastUpdated")
               Else
                  ' ReDim takes an upper bound, so a three-row view gives indexes 0 to 2, which
                  ' matches how iTmp advances in the loop.
                  ReDim objSkinStyleAttr(dvSkinStyleAttr.Count - 1)
                  For Each dvrSkinStyleAttr In dvSkinStyleAttr
                     objSkinStyleAttr(iTmp) = New SkinStyleAttr
                     ' Any row value that cannot convert to its Fill parameter type stops the
                     ' loop, leaving this and every later array slot without a filled record, and
                     ' the method returns False.
                     objSkinStyleAttr(iTmp).Fill(dvrSkinStyleAttr("IDSkinStyleAttr"), dvrSkinStyleAttr("SkinStylesID"), dvrSkinStyleAttr("StyleType"), dvrSkinStyleAttr("StyleName"), dvrSkinStyleAttr("StyleAdjust"), dvrSkinStyleAttr("StyleColor"), dvrSkinStyleAttr("StyleFile"), dvrSkinStyleAttr("StyleValue"), dvrSkinStyleAttr("StyleDefinition"), dvrSkinStyleAttr("Release"), dvrSkinStyleAttr("LastUpdated"))

                     iTmp = iTmp + 1
                  Next
               End If
            Else
               ' On an empty table the caller's array reference is cleared too, so callers must
               ' check the Boolean before indexing the array.
               objSkinStyleAttr = Nothing
               blnSuccess = False
            End If
         Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            blnSuccess = False
         End Try
         Return blnSuccess
      End Function

      ''' <summary>
      ''' Creates a new DataSet in the ByRef argument, with one table named SkinStyleAttr and a
      ''' column per field. ToDataSet depends on these names and on the Int32, String and DateTime
      ''' column types matching the fields.
      ''' </summary>
      Public Function CreateDataset(ByRef dsSkinStyleAttr As DataSet) As Boolean
         Dim blnSuccess As Boolean = True
         Try
            dsSkinStyleAttr = New DataSet
            Dim dtSkinStyleAttr As DataTable = dsSkinStyleAttr.Tables.Add("SkinStyleAttr")
            Dim dcIDSkinStyleAttr As DataColumn = dtSkinStyleAttr.Columns.Add("IDSkinStyleAttr", Type.GetType("System.Int32"))
            dtSkinStyleAttr.Columns.Add("SkinStylesID", Type.GetType("System.Int32"))
            dtSkinStyleAttr.Columns.Add("StyleType", Type.GetType("System.Int32"))
            dtSkinStyleAttr.Columns.Add("StyleName", Type.GetType("System.String"))
            dtSkinStyleAttr.Columns.Add("StyleAdjust", Type.GetType("System.Int32"))
            dtSkinStyleAttr.Columns.Add("StyleColor", Type.GetType("System.String"))
            dtSkinStyleAttr.Columns.Add("StyleFile", Type.GetType("System.String"))
            dtSkinStyleAttr.Columns.Add("StyleValue", Type.GetType("System.String"))
            dtSkinStyleAttr.Columns.Add("StyleDefinition", Type.GetType("System.String"))
            dtSkinStyleAttr.Columns.Add("Release", Type.GetType("System.Int32"))
            dtSkinStyleAttr.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
            ' With IDSkinStyleAttr as the primary key, rows added with duplicate IDs are rejected,
            ' and rows can be located by key with Rows.Find.
            dtSkinStyleAttr.PrimaryKey = New DataColumn() {dcIDSkinStyleAttr}
         Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            blnSuccess = False
         End Try
         Return blnSuccess
      End Function

      ''' <summary>
      ''' Builds the editable layout with CreatePropertyBag, then seeds each property's value from
      ''' either this instance or the given object. Returns Nothing if the layout cannot be built or
      ''' if any value fails to initialise.
      ''' </summary>
      Public Function ToPropertyBag(Optional ByRef objSkinStyleAttr As SkinStyleAttr = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Support.PropertyBag
         Dim pbSkinStyleAttr As Support.PropertyBag
         Try
            ' CreatePropertyBag assigns the ByRef bag and also returns it, so a Nothing return
            ' means pbSkinStyleAttr is Nothing as well and the value steps must not run.
            If CreatePropertyBag(pbSkinStyleAttr, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            If objSkinStyleAttr Is Nothing Then
               ' Each key passed to Properties(...) is a name that CreatePropertyBag registered,
               ' and InitializeValues receives the field values as they are stored.
               pbSkinStyleAttr.Properties("IDSkinStyleAttr").InitializeValues(_IDSkinStyleAttr)
               pbSkinStyleAttr.Properties("SkinStylesID").InitializeValues(_SkinStylesID)
               pbSkinStyleAttr.Properties("StyleType").InitializeValues(_StyleType)
               pbSkinStyleAttr.Properties("StyleName").InitializeValues(_StyleName)
               pbSkinStyleAttr.Properties("StyleAdjust").InitializeValues(_StyleAdjust)
               pbSkinStyleAttr.Properties("StyleColor").InitializeValues(_StyleColor)
               pbSkinStyleAttr.Properties("StyleFile").InitializeValues(_StyleFile)
               pbSkinStyleAttr.Properties("StyleValue").InitializeValues(_StyleValue)
               pbSkinStyleAttr.Properties("StyleDefinition").InitializeValues(_StyleDefinition)
               pbSkinStyleAttr.Properties("Release").InitializeValues(_Release)
               pbSkinStyleAttr.Properties("LastUpdated").InitializeValues(_LastUpdated)
            Else
               ' Reads through the public getters of the given object, so this instance's fields
               ' play no part in the result.
               pbSkinStyleAttr.Properties("IDSkinStyleAttr").InitializeValues(objSkinStyleAttr.IDSkinStyleAttr)
               pbSkinStyleAttr.Properties("SkinStylesID").InitializeValues(objSkinStyleAttr.SkinStylesID)
               pbSkinStyleAttr.Properties("StyleType").InitializeValues(objSkinStyleAttr.StyleType)
               pbSkinStyleAttr.Properties("StyleName").InitializeValues(objSkinStyleAttr.StyleName)
               pbSkinStyleAttr.Properties("StyleAdjust").InitializeValues(objSkinStyleAttr.StyleAdjust)
               pbSkinStyleAttr.Properties("StyleColor").InitializeValues(objSkinStyleAttr.StyleColor)
               pbSkinStyleAttr.Properties("StyleFile").InitializeValues(objSkinStyleAttr.StyleFile)
               pbSkinStyleAttr.Properties("StyleValue").InitializeValues(objSkinStyleAttr.StyleValue)
               pbSkinStyleAttr.Properties("StyleDefinition").InitializeValues(objSkinStyleAttr.StyleDefinition)
               pbSkinStyleAttr.Properties("Release").InitializeValues(objSkinStyleAttr.Release)
               pbSkinStyleAttr.Properties("LastUpdated").InitializeValues(objSkinStyleAttr.LastUpdated)
            End If
         Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            pbSkinStyleAttr = Nothing
         End Try
         Return pbSkinStyleAttr
      End Function

      ''' <summary>
      ''' Fills a newly built editable bag from row RowIndex of table TableIndex. A Nothing dataset
      ''' yields a bag with the layout but no initialised values. If RowIndex is not below the row
      ''' count, for example RowIndex 5 on a three-row table, the layout comes back without values
      ''' instead of failing.
      ''' </summary>
      Public Function ToPropertyBag(ByRef dsSkinStyleAttr As DataSet, Optional ByVal RowIndex As Int32 = 0, Optional ByVal TableIndex As Int32 = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Support.PropertyBag
         If dsSkinStyleAttr Is Nothing Then Return CreatePropertyBag(Nothing)
         Dim pbSkinStyleAttr As Support.PropertyBag
         Dim dvSkinStyleAttr As DataView
         Dim dvrSkinStyleAttr As DataRowView
         Dim blnSuccess As Boolean = True
         Try
            If CreatePropertyBag(pbSkinStyleAttr, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            dvSkinStyleAttr = New DataView(dsSkinStyleAttr.Tables(TableIndex))
            ' A negative RowIndex passes this test but throws when the view is indexed, and the
            ' Catch turns that into a Nothing result.
            If dvSkinStyleAttr.Count > RowIndex Then
               dvrSkinStyleAttr = dvSkinStyleAttr(RowIndex)
               pbSkinStyleAttr.Properties("IDSkinStyleAttr").InitializeValues(dvrSkinStyleAttr("IDSkinStyleAttr"))
               pbSkinStyleAttr.Properties("SkinStylesID").InitializeValues(dvrSkinStyleAttr("SkinStylesID"))
               pbSkinStyleAttr.Properties("StyleType").InitializeValues(dvrSkinStyleAttr("StyleType"))
               pbSkinStyleAttr.Properties("StyleName").InitializeValues(dvrSkinStyleAttr("StyleName"))
               pbSkinStyleAttr.Properties("StyleAdjust").InitializeValues(dvrSkinStyleAttr("StyleAdjust"))
               pbSkinStyleAttr.Properties("StyleColor").InitializeValues(dvrSkinStyleAttr("StyleColor"))
               pbSkinStyleAttr.Properties("StyleFile").InitializeValues(dvrSkinStyleAttr("StyleFile"))
               pbSkinStyleAttr.Properties("StyleValue").InitializeValues(dvrSkinStyleAttr("StyleValue"))
               pbSkinStyleAttr.Properties("StyleDefinition").InitializeValues(dvrSkinStyleAttr("StyleDefinition"))
               pbSkinStyleAttr.Properties("Release").InitializeValues(dvrSkinStyleAttr("Release"))
               pbSkinStyleAttr.Properties("LastUpdated").InitializeValues(dvrSkinStyleAttr("LastUpdated"))
            End If
         Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            pbSkinStyleAttr = Nothing
         End Try
         Return pbSkinStyleAttr
      End Function

      ''' <summary>
      ''' Works like the DataSet overload of ToPropertyBag, but takes its layout from
      ''' CreatePreviewBag with IsReadOnly True, so the returned bag is marked read-only. A Nothing
      ''' dataset still gets a bag from CreatePropertyBag.
      ''' </summary>
      Public Function ToPreviewBag(ByRef dsSkinStyleAttr As DataSet, Optional ByVal RowIndex As Int32 = 0, Optional ByVal TableIndex As Int32 = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Support.PropertyBag
         If dsSkinStyleAttr Is Nothing Then Return CreatePropertyBag(Nothing)
         Dim pbSkinStyleAttr As Support.PropertyBag
         Dim dvSkinStyleAttr As DataView
         Dim dvrSkinStyleAttr As DataRowView
         Dim blnSuccess As Boolean = True
         Try
            If CreatePreviewBag(pbSkinStyleAttr, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            dvSkinStyleAttr = New DataView(dsSkinStyleAttr.Tables(TableIndex))
            If dvSkinStyleAttr.Count > RowIndex Then
               dvrSkinStyleAttr = dvSkinStyleAttr(RowIndex)
               pbSkinStyleAttr.Properties("IDSkinStyleAttr").InitializeValues(dvrSkinStyleAttr("IDSkinStyleAttr"))
               pbSkinStyleAttr.Properties("SkinStylesID").InitializeValues(dvrSkinStyleAttr("SkinStylesID"))
               pbSkinStyleAttr.Properties("StyleType").InitializeValues(dvrSkinStyleAttr("StyleType"))
               pbSkinStyleAttr.Properties("StyleName").InitializeValues(dvrSkinStyleAttr("StyleName"))
               pbSkinStyleAttr.Properties("StyleAdjust").InitializeValues(dvrSkinStyleAttr("StyleAdjust"))
               pbSkinStyleAttr.Properties("StyleColor").InitializeValues(dvrSkinStyleAttr("StyleColor"))
               pbSkinStyleAttr.Properties("StyleFile").InitializeValues(dvrSkinStyleAttr("StyleFile"))
               pbSkinStyleAttr.Properties("StyleValue").InitializeValues(dvrSkinStyleAttr("StyleValue"))
               pbSkinStyleAttr.Properties("StyleDefinition").InitializeValues(dvrSkinStyleAttr("StyleDefinition"))
               pbSkinStyleAttr.Properties("Release").InitializeValues(dvrSkinStyleAttr("Release"))
               pbSkinStyleAttr.Properties("LastUpdated").InitializeValues(dvrSkinStyleAttr("LastUpdated"))
            End If
         Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            pbSkinStyleAttr = Nothing
         End Try
         Return pbSkinStyleAttr
      End Function

      ''' <summary>
      ''' Produces one read-only preview bag per row of the chosen table and collects them in a
      ''' Hashtable. The keys are the bags; each value is the row's ID, or the value member of
      ''' aHash's entry when aHash holds that ID. A Nothing dataset gives an empty Hashtable.
      ''' </summary>
      Public Function ToPreviewBags(ByRef dsSkinStyleAttr As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Int32 = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
         Dim hshCollection As New Hashtable
         If dsSkinStyleAttr Is Nothing Then Return hshCollection
         Dim dvSkinStyleAttr As DataView
         Dim dvrSkinStyleAttr As DataRowView
         Dim pbSkinStyleAttr As Support.PropertyBag
         Try
            dvSkinStyleAttr = New DataView(dsSkinStyleAttr.Tables(TableIndex))
            For Each dvrSkinStyleAttr In dvSkinStyleAttr
               ' A fresh bag is created for every row, so each Hashtable key is a separate object.
               ' If the layout cannot be built, the whole call returns Nothing, not an empty
               ' Hashtable.
               If CreatePreviewBag(pbSkinStyleAttr, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
               pbSkinStyleAttr.Properties("IDSkinStyleAttr").InitializeValues(dvrSkinStyleAttr("IDSkinStyleAttr"))
               pbSkinStyleAttr.Properties("SkinStylesID").InitializeValues(dvrSkinStyleAttr("SkinStylesID"))
               pbSkinStyleAttr.Properties("StyleType").InitializeValues(dvrSkinStyleAttr("StyleType"))
               pbSkinStyleAttr.Properties("StyleName").InitializeValues(dvrSkinStyleAttr("StyleName"))
               pbSkinStyleAttr.Properties("StyleAdjust").InitializeValues(dvrSkinStyleAttr("StyleAdjust"))
               pbSkinStyleAttr.Properties("StyleColor").InitializeValues(dvrSkinStyleAttr("StyleColor"))
               pbSkinStyleAttr.Properties("StyleFile").InitializeValues(dvrSkinStyleAttr("StyleFile"))
               pbSkinStyleAttr.Properties("StyleValue").InitializeValues(dvrSkinStyleAttr("StyleValue"))
               pbSkinStyleAttr.Properties("StyleDefinition").InitializeValues(dvrSkinStyleAttr("StyleDefinition"))
               pbSkinStyleAttr.Properties("Release").InitializeValues(dvrSkinStyleAttr("Release"))
               pbSkinStyleAttr.Properties("LastUpdated").InitializeValues(dvrSkinStyleAttr("LastUpdated"))
               ' The lookup uses the row's ID as the key. Without a match, or when no aHash is
               ' given, the ID itself becomes the value.
               If Not aHash Is Nothing AndAlso aHash.ContainsKey(dvrSkinStyleAttr("IDSkinStyleAttr")) Then
                  hshCollection.Add(pbSkinStyleAttr, aHash(dvrSkinStyleAttr("IDSkinStyleAttr")).value)
               Else
                  hshCollection.Add(pbSkinStyleAttr, dvrSkinStyleAttr("IDSkinStyleAttr"))
               End If
            Next
         Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            ' Any failure discards the bags gathered so far and returns an empty Hashtable.
            hshCollection = New Hashtable
         End Try
         Return hshCollection
      End Function

      ''' <summary>
      ''' Copies bag values back into a record. With no target object, the values go straight into
      ''' this instance's fields, skipping change notification and the dirty flag. With a target,
      ''' the public setters are used, so each changed property raises PropertyChange, may be
      ''' cancelled and marks the target dirty. Returns False for a Nothing bag or any read or
      ''' conversion failure.
      ''' </summary>
      Public Function FromPropertyBag(ByRef pbSkinStyleAttr As Support.PropertyBag, Optional ByRef objSkinStyleAttr As SkinStyleAttr = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
         If pbSkinStyleAttr Is Nothing Then Return False
         Dim blnSuccess As Boolean = True
         Try
            ' With CreateIfNothing True and no target, a new instance is created and handed back
            ' through the ByRef parameter. The values land in that new object, and this instance
            ' is left untouched.
            If CreateIfNothing And objSkinStyleAttr Is Nothing Then objSkinStyleAttr = New SkinStyleAttr
            If objSkinStyleAttr Is Nothing Then
               _IDSkinStyleAttr = pbSkinStyleAttr.Properties("IDSkinStyleAttr").Value()
               ' SkinStylesID is read through RawValue.ToInt32() instead of Value(), unlike every
               ' other property in both branches.
               _SkinStylesID = pbSkinStyleAttr.Properties("SkinStylesID").RawValue.ToInt32()
               _StyleType = pbSkinStyleAttr.Properties("StyleType").Value()
               _StyleName = pbSkinStyleAttr.Properties("StyleName").Value()
               _StyleAdjust = pbSkinStyleAttr.Properties("StyleAdjust").Value()
               _StyleColor = pbSkinStyleAttr.Properties("StyleColor").Value()
               _StyleFile = pbSkinStyleAttr.Properties("StyleFile").Value()
               _StyleValue = pbSkinStyleAttr.Properties("StyleValue").Value()
               _StyleDefinition = pbSkinStyleAttr.Properties("StyleDefinition").Value()
               _Release = pbSkinStyleAttr.Properties("Release").Value()
               _LastUpdated = pbSkinStyleAttr.Properties("LastUpdated").Value()
            Else
               ' Setting IDSkinStyleAttr goes through ID, so the target's key change is announced
               ' under the IDSkinStyleAttr name.
               objSkinStyleAttr.IDSkinStyleAttr = pbSkinStyleAttr.Properties("IDSkinStyleAttr").Value()
               objSkinStyleAttr.SkinStylesID = pbSkinStyleAttr.Properties("SkinStylesID").RawValue.ToInt32()
               objSkinStyleAttr.StyleType = pbSkinStyleAttr.Properties("StyleType").Value()
               objSkinStyleAttr.StyleName = pbSkinStyleAttr.Properties("StyleName").Value()
               objSkinStyleAttr.StyleAdjust = pbSkinStyleAttr.Properties("StyleAdjust").Value()
               objSkinStyleAttr.StyleColor = pbSkinStyleAttr.Properties("StyleColor").Value()
               objSkinStyleAttr.StyleFile = pbSkinStyleAttr.Properties("StyleFile").Value()
               objSkinStyleAttr.StyleValue = pbSkinStyleAttr.Properties("StyleValue").Value()
               objSkinStyleAttr.StyleDefinition = pbSkinStyleAttr.Properties("StyleDefinition").Value()
               objSkinStyleAttr.Release = pbSkinStyleAttr.Properties("Release").Value()
               objSkinStyleAttr.LastUpdated = pbSkinStyleAttr.Properties("LastUpdated").Value()
            End If
         Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            blnSuccess = False
         End Try
         Return blnSuccess
      End Function


      ''' <summary>
      ''' Creates a new bag in the ByRef argument and returns the same reference. Each field gets
      ''' one spec whose title, category and description come from the Properties definitions. The
      ''' ID spec is read-only; string fields use PropertyTextSpec and the rest use PropertySpec
      ''' with their field types. On failure the argument is set to Nothing and Nothing is returned.
      ''' </summary>
      Public Function CreatePropertyBag(ByRef pbBag As Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Support.PropertyBag
         Dim objProperty As Support.PropertySpec
         Try
            pbBag = New Support.PropertyBag
            objProperty = New Support.PropertySpec("IDSkinStyleAttr", Properties("IDSkinStyleAttr").Title, GetType(Int32), Properties("IDSkinStyleAttr").Category, Properties("IDSkinStyleAttr").Description)
            objProperty.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            ' DisplayProperty is passed through as given, even when it is Nothing, while
            ' DefaultProperty falls back to the key's name.
            If DefaultProperty Is Nothing Then
               pbBag.DefaultProperty = "IDSkinStyleAttr"
            Else
               pbBag.DefaultProperty = DefaultProperty
            End If
            ' Specs are added in the same order as CreateDataset's columns, with the key first,
            ' and their names are the keys that the ToPropertyBag and FromPropertyBag lookups use.
            pbBag.Properties.Add(objProperty)

            objProperty = New Support.PropertySpec("SkinStylesID", Properties("SkinStylesID").Title, GetType(Int32), Properties("SkinStylesID").Category, Properties("SkinStylesID").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New Support.PropertySpec("StyleType", Properties("StyleType").Title, GetType(Int32), Properties("StyleType").Category, Properties("StyleType").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New Support.PropertyTextSpec("StyleName", Properties("StyleName").Title, GetType(String), Properties("StyleName").Category, Properties("StyleName").Description, True)
            pbBag.Properties.Add(objProperty)
            objProperty = New Support.PropertySpec("StyleAdjust", Properties("StyleAdjust").Title, GetType(Int32), Properties("StyleAdjust").Category, Properties("StyleAdjust").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New Support.PropertyTextSpec("StyleColor", Properties("StyleColor").Title, GetType(String), Properties("StyleColor").Category, Properties("StyleColor").Description, True)
            pbBag.Properties.Add(objProperty)
            objProperty = New Support.PropertyTextSpec("StyleFile", Properties("StyleFile").Title, GetType(String), Properties("StyleFile").Category, Properties("StyleFile").Description, True)
            pbBag.Properties.Add(objProperty)
            objProperty = New Support.PropertyTextSpec("StyleValue", Properties("StyleValue").Title, GetType(String), Properties("StyleValue").Category, Properties("StyleValue").Description, True)
            pbBag.Properties.Add(objProperty)
            objProperty = New Support.PropertyTextSpec("StyleDefinition", Properties("StyleDefinition").Title, GetType(String), Properties("StyleDefinition").Category, Properties("StyleDefinition").Description, True)
            pbBag.Properties.Add(objProperty)
            objProperty = New Support.PropertySpec("Release", Properties("Release").Title, GetType(Int32), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(objProperty)
         Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            pbBag = Nothing
         End Try
         Return pbBag
      End Function

      ''' <summary>
      ''' Builds the same specs as CreatePropertyBag, then sets the bag-level IsReadOnly flag from
      ''' the argument, which defaults to True; ToPreviewBag and ToPreviewBags pass True.
      ''' </summary>
      Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag
         Dim objProperty As Support.PropertySpec
         Try
            pbBag = New Support.PropertyBag
            objProperty = New Support.PropertySpec("IDSkinStyleAttr", Properties("IDSkinStyleAttr").Title, GetType(Int32), Properties("IDSkinStyleAttr").Category, Properties("IDSkinStyleAttr").Description)
            objProperty.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
               pbBag.DefaultProperty = "IDSkinStyleAttr"
            Else
               pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(objProperty)

            objProperty = New Support.PropertySpec("SkinStylesID", Properties("SkinStylesID").Title, GetType(Int32), Properties("SkinStylesID").Category, Properties("SkinStylesID").Description)
            pbBag.Properties.Add(objProperty)

            objProperty = New Support.PropertySpec("StyleType", Properties("StyleType").Title, GetType(Int32), Properties("StyleType").Category, Properties("StyleType").Description)
            pbBag.Properties.Add(objProperty)

            objProperty = New Support.PropertyTextSpec("StyleName", Properties("StyleName").Title, GetType(String), Properties("StyleName").Category, Properties("StyleName").Description, True)
            pbBag.Properties.Add(objProperty)

            objProperty = New Support.PropertySpec("StyleAdjust", Properties("StyleAdjust").Title, GetType(Int32), Properties("StyleAdjust").Category, Properties("StyleAdjust").Description)
            pbBag.Properties.Add(objProperty)

            objProperty = New Support.PropertyTextSpec("StyleColor", Properties("StyleColor").Title, GetType(String), Properties("StyleColor").Category, Properties("StyleColor").Description, True)
            pbBag.Properties.Add(objProperty)

            objProperty = New Support.PropertyTextSpec("StyleFile", Properties("StyleFile").Title, GetType(String), Properties("StyleFile").Category, Properties("StyleFile").Description, True)
            pbBag.Properties.Add(objProperty)

            objProperty = New Support.PropertyTextSpec("StyleValue", Properties("StyleValue").Title, GetType(String), Properties("StyleValue").Category, Properties("StyleValue").Description, True)
            pbBag.Properties.Add(objProperty)

            objProperty = New Support.PropertyTextSpec("StyleDefinition", Properties("StyleDefinition").Title, GetType(String), Properties("StyleDefinition").Category, Properties("StyleDefinition").Description, True)
            pbBag.Properties.Add(objProperty)

            objProperty = New Support.PropertySpec("Release", Properties("Release").Title, GetType(Int32), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(objProperty)

            objProperty = New Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(objProperty)

            ' This bag-level flag is the only setting that differs from CreatePropertyBag's
            ' result, and it is applied after every spec has been added.
            pbBag.IsReadOnly = IsReadOnly
         Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            pbBag = Nothing
         End Try
         Return pbBag

      End Function

#End Region

#Region "Type Dependencies"
      ''' <summary>
      ''' Registers a definition for every field under the exact names used by the bag builders.
      ''' Those builders read Title, Category and Description from these entries, so each spec name
      ''' there needs an entry here.
      ''' </summary>
      Protected Overrides Sub LoadProperties()
         Properties.Add("IDSkinStyleAttr", New Support.PropertyDefinition("IDSkinStyleAttr"))
         Properties.Add("SkinStylesID", New Support.PropertyDefinition("SkinStylesID"))
         Properties.Add("StyleType", New Support.PropertyDefinition("StyleType"))
         Properties.Add("StyleName", New Support.PropertyDefinition("StyleName"))
         Properties.Add("StyleAdjust", New Support.PropertyDefinition("StyleAdjust"))
         Properties.Add("StyleColor", New Support.PropertyDefinition("StyleColor"))
         Properties.Add("StyleFile", New Support.PropertyDefinition("StyleFile"))
         Properties.Add("StyleValue", New Support.PropertyDefinition("StyleValue"))
         Properties.Add("StyleDefinition", New Support.PropertyDefinition("StyleDefinition"))
         ' Only Release and LastUpdated carry extra display strings; the other definitions are
         ' built from the name alone.
         Properties.Add("Release", New Support.PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
         Properties.Add("LastUpdated", New Support.PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
      End Sub

      ''' <summary>
      ''' Reports TypeCode.Object. The members below reduce the record to its key, except
      ''' ToDateTime, which returns LastUpdated.
      ''' </summary>
      Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
         Return TypeCode.Object
      End Function

      ''' <summary>
      ''' True for any positive ID. An ID of 0, the default of a new instance, or a negative ID
      ''' gives False.
      ''' </summary>
      Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
         If _IDSkinStyleAttr > 0 Then Return True Else Return False
      End Function

      ''' <summary>
      ''' Under VB's default overflow checking, this conversion and ToSByte, ToInt16 and the
      ''' unsigned ones throw OverflowException when the ID is outside the target range, for example
      ''' an ID of 300 here or of -1 in ToUInt32.
      ''' </summary>
      Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
         Return CType(_IDSkinStyleAttr, Byte)
      End Function

      ''' <summary>
      ''' Convert.ToChar treats the ID as a UTF-16 code unit and throws OverflowException for values
      ''' below 0 or above 65535.
      ''' </summary>
      Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
         Return Convert.ToChar(_IDSkinStyleAttr)
      End Function

      ''' <summary>
      ''' The only conversion not based on the key: it returns the last-updated timestamp.
      ''' </summary>
      Public Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime
         Return _LastUpdated
      End Function

      Public Function ToDecimal(ByVal provider As System.IFormatProvider) As System.Decimal Implements System.IConvertible.ToDecimal
         ' Decimal holds every Int32 exactly, so the key converts without loss.
         Return CType(_IDSkinStyleAttr, Decimal)
      End Function

      Public Function ToDouble(ByVal provider As System.IFormatProvider) As System.Double Implements System.IConvertible.ToDouble
         ' Double represents every Int32 exactly, so no rounding occurs here.
         Return CType(_IDSkinStyleAttr, Double)
      End Function

      Public Function ToInt16(ByVal provider As System.IFormatProvider) As System.Int16 Implements System.IConvertible.ToInt16
         Return CType(_IDSkinStyleAttr, Int16)
      End Function

      Public Function ToInt32(ByVal provider As System.IFormatProvider) As System.Int32 Implements System.IConvertible.ToInt32
         ' Returns the key unchanged; unlike the narrowing conversions, it has no range limit to
         ' fail on.
         Return _IDSkinStyleAttr
      End Function

      Public Function ToInt64(ByVal provider As System.IFormatProvider) As System.Int64 Implements System.IConvertible.ToInt64
         ' Widening to Int64, so any ID converts without loss.
         Return CType(_IDSkinStyleAttr, Int64)
      End Function

      Public Function ToSByte(ByVal provider As System.IFormatProvider) As System.SByte Implements System.IConvertible.ToSByte
         Return CType(_IDSkinStyleAttr, SByte)
      End Function

      Public Function ToSingle(ByVal provider As System.IFormatProvider) As System.Single Implements System.IConvertible.ToSingle
         ' Single keeps 24 bits of precision, so IDs above 16,777,216 may round to a nearby value;
         ' for example, 16,777,217 becomes 16,777,216.
         Return CType(_IDSkinStyleAttr, Single)
      End Function

      Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As System.String Implements System.IConvertible.ToString
         ' Formats the key as decimal text using VB's CType rules; the provider argument is
         ' ignored here, as it is in every member of this region.
         Return CType(_IDSkinStyleAttr, String)
      End Function

      Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
         ' Uses Convert.ChangeType on the boxed key, so the result is the key converted to the
         ' requested type. An unsupported target type surfaces as Convert's InvalidCastException.
         Return Convert.ChangeType(_IDSkinStyleAttr, conversionType)
      End Function

      Public Function ToUInt16(ByVal provider As System.IFormatProvider) As System.UInt16 Implements System.IConvertible.ToUInt16
         Return CType(_IDSkinStyleAttr, UInt16)
      End Function

      Public Function ToUInt32(ByVal provider As System.IFormatProvider) As System.UInt32 Implements System.IConvertible.ToUInt32
         Return CType(_IDSkinStyleAttr, UInt32)
      End Function

      Public Function ToUInt64(ByVal provider As System.IFormatProvider) As System.UInt64 Implements System.IConvertible.ToUInt64
         ' Like the other unsigned conversions, a negative ID throws OverflowException here.
         Return CType(_IDSkinStyleAttr, UInt64)
      End Function

#End Region

   End Class
End Namespace
