' Represents one module definition: its settings, loaded from a database row, and a keyed
' collection of the child Modules objects that belong to it. Each of the three Load overloads
' takes its source differently: a definition ID that it looks up itself, a DataRow, or a
' SqlDataReader already on a row. All three then clear the collection, copy the columns into the
' private fields, fetch the child rows with GetModulesByDefIDDS and load each child into a Modules
' object. While a child loads, its error, verbose and progress events pass through this object's
' own events, so listeners need only subscribe here. Public setters take effect only while the
' Friend CanEdit flag is True, and the connection string given to the constructor must not be
' empty before any Load runs.
Option Strict Off
Option Explicit On 

Imports beldaVan.Core
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Namespace Configuration
Public Class ModuleDef
  Inherits SysBaseCollection


#Region " Events "

  ''' <summary>
  ''' Record is the zero-based index of the child row just handled, and Total is the index of the
  ''' last row, not the row count.
  ''' </summary>
  Public Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Int32, ByVal Total As Int32)
  Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)
  Public Event ModuleDefError(ByVal sender As Object, ByVal e As IEventable)

  ''' <summary>
  ''' This and the next two private subs are attached as handlers to each child Modules object, so
  ''' they re-raise child events from this object.
  ''' </summary>
  Private Sub SendModuleDefVerbose(ByVal sender As Object, ByRef e As IEventable)
    RaiseEvent VerboseEvent(sender, e)
  End Sub

  Private Sub SendModuleDefError(ByVal sender As Object, ByVal e As IEventable)
    RaiseEvent ModuleDefError(sender, e)
  End Sub

  Private Sub SendProgress(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
    RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
  End Sub
#End Region

  ''' <summary>
  ''' CreatedDate starts at the construction time; a successful Load replaces it with the stored
  ''' value.
  ''' </summary>
  Public Sub New(ByVal aConnection As String)
    _ConnectionString = aConnection
    _CreatedDate = Now
  End Sub

#Region " Read Only Interface "

#Region " Private "

  ''' <summary>
  ''' Gate for every gated setter below; while it is False, assignments to those properties are
  ''' silently ignored.
  ''' </summary>
  <System.ComponentModel.Browsable(False)> Friend Property CanEdit() As Boolean
    Get
      Return _CanEdit
    End Get

    Set(ByVal value As Boolean)
      _CanEdit = value
    End Set
  End Property
  ''' <summary>
  ''' Each Load reads this before doing anything else and stops with a ModuleDefError when it is
  ''' zero-length.
  ''' </summary>
  <System.ComponentModel.Browsable(False)> Friend Property ConnectionString() As String
    Get
      Return _ConnectionString
    End Get

    Set(ByVal value As String)
      _ConnectionString = value
    End Set
  End Property

#End Region

#End Region

#Region " Accessors "

  ''' <summary>
  ''' Looks up the position stored under the key in _Value and uses it to index _Items. An unknown
  ''' key gives Nothing, and so does any exception, so a caller can never tell a miss from a
  ''' failure.
  ''' </summary>
  <System.ComponentModel.Browsable(False)> Default Public ReadOnly Property Modules(ByVal EnumValue As Integer) As Modules
    Get
      Try
        If _Value.ContainsKey(EnumValue) Then
          Return CType(_Items(_Value.Item(EnumValue)), Modules)
        End If
        Return Nothing
      Catch Exp As Exception
        Return Nothing
      End Try
    End Get
  End Property

#End Region

#Region " Methods "


  ''' <summary>
  ''' Returns the FriendlyName column value after a load, and an empty string before one.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return _Name
  End Function

#End Region

#Region " Loaders "
  ''' <summary>
  ''' Loads the definition whose ID is given, then its child modules. Returns True only when the
  ''' definition row was found. It returns False when no row exists, when the connection string is
  ''' empty, or after any exception the outer Catch handles.
  ''' </summary>
  Public Function Load(ByVal ConfigModuleDefsID As Integer) As Boolean

    If _ConnectionString.Length = 0 Then
      RaiseEvent ModuleDefError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
      Return False
    End If
    ' Runs before the Try, so any earlier children are gone even if this load then fails.
    ResetCollection()
    Dim dr As System.Data.SqlClient.SqlDataReader
    Try
      With New beldaVan.Data.ModulesDB(_ConnectionString)
        dr = .GetSingleModuleDef(ConfigModuleDefsID)
        ' The reader is expected to hold at most one row. If it holds none, the function skips
        ' everything below and returns False.
        If dr.Read Then
          _ID = ConfigModuleDefsID
          ' A NULL in any column read below cannot be cast to String, Integer or Date, so the cast
          ' throws. Control then goes to the outer Catch, leaving the fields assigned so far
          ' changed.
          _DesktopSrc = CType(dr.Item("DesktopSrc"), String)
          _Name = CType(dr.Item("FriendlyName"), String)
          _MobileSrc = CType(dr.Item("MobileSrc"), String)
          _EditSrc = CType(dr.Item("EditSrc"), String)
          _Release = CType(dr.Item("Release"), Integer)
          _CreatedDate = CType(dr.Item("CreatedDate"), Date)
          _OrderBy = CType(dr.Item("OrderBy"), String)
          _TitleField = CType(dr.Item("TitleField"), String)
          _RequirePack = CType(dr.Item("RequirePack"), Integer)
          _ConfigTablesID = CType(dr.Item("ConfigTablesID"), Integer)
          _PortalField = CType(dr.Item("PortalField"), String)
          _defType = CType(dr.Item("defType"), Integer)
          _ReleaseVal = CType(dr.Item("ReleaseVal"), Integer)
          _IDField = CType(dr.Item("IDField"), String)
          _ConfigID = CType(dr.Item("ConfigID"), Integer)
          _Desc = CType(dr.Item("Description"), String)
          _MasterDefID = CType(dr.Item("MasterDefID"), Integer)
          _WhereField = CType(dr.Item("WhereField"), String)
          _FromField = CType(dr.Item("FromField"), String)
          _mdGUID = CType(dr.Item("mdGUID"), String)
          ' Loading from database
          Dim ds As DataSet = .GetModulesByDefIDDS(ConfigModuleDefsID)
          ' Only the first table of the DataSet is used. Each of its rows describes one child
          ' module.
          If ds.Tables(0).Rows.Count > 0 Then
            Dim nCount As Integer
            For nCount = 0 To ds.Tables(0).Rows.Count - 1
              ' A fresh Modules object is built for each row, so a failed child is discarded
              ' without affecting those already added.
              Dim mClass As New Modules()
              Try
                ' Handlers are attached before the child's Load so any events it raises while
                ' loading already reach this object's listeners.
                AddHandler mClass.ModuleError, AddressOf SendModuleDefError
                AddHandler mClass.VerboseEvent, AddressOf Me.SendModuleDefVerbose
                AddHandler mClass.ProgressEvent, AddressOf Me.SendProgress
                If mClass.Load(ds.Tables(0).Rows(nCount)) Then
                  ' The key is the child's ID as text. When Add returns False, the child is
                  ' reported and dropped.
                  If Not Add(mClass, mClass.ID.ToString) Then
                    RaiseEvent ModuleDefError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to add module: " & mClass.ID.ToString, ""))
                    ' Detaching the handlers keeps a rejected child from passing events through
                    ' this object any more.
                    RemoveHandler mClass.ModuleError, AddressOf SendModuleDefError
                    RemoveHandler mClass.VerboseEvent, AddressOf Me.SendModuleDefVerbose
                    RemoveHandler mClass.ProgressEvent, AddressOf Me.SendProgress
                  Else
                    ' Only children that were actually added get this object as their Parent and
                    ' keep their handlers.
                    mClass.Parent = Me
                  End If
                Else
                  ' The message uses the row's IDModules column rather than mClass.ID, because the
                  ' child failed to load its own values.
                  RaiseEvent ModuleDefError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load module: " & ds.Tables(0).Rows(nCount)("IDModules"), ""))
                  RemoveHandler mClass.ModuleError, AddressOf SendModuleDefError
                  RemoveHandler mClass.VerboseEvent, AddressOf Me.SendModuleDefVerbose
                  RemoveHandler mClass.ProgressEvent, AddressOf Me.SendProgress
                End If
              Catch Exp As Exception
                ' An exception from one child is published and reported, then the loop moves on to
                ' the next row instead of stopping the whole load.
                ExceptionManager.Publish(Exp)
                RaiseEvent ModuleDefError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load module definitions", Exp.Message & Exp.StackTrace & vbCrLf & Support.Utilities.ReturnInnerException(Exp.InnerException)))
                RemoveHandler mClass.ModuleError, AddressOf SendModuleDefError
                RemoveHandler mClass.VerboseEvent, AddressOf Me.SendModuleDefVerbose
                RemoveHandler mClass.ProgressEvent, AddressOf Me.SendProgress
                Err.Clear()
              End Try
              ' Raised once per row whether that child succeeded or not. For three rows the pairs
              ' are (0,2), (1,2) and (2,2).
              RaiseEvent ProgressEvent(Me, "", nCount, ds.Tables(0).Rows.Count - 1)
            Next
          End If
          ' The reader stays open while the child modules are fetched and loaded. It is closed
          ' only afterwards, on this path, on the no-row path below, and in Finally if a step throws.
          dr.Close()
          ds = Nothing
          Return True
        End If
        ' This is the path where no definition row exists. Falling out of the With and the Try
        ' with no Return makes the function yield False.
        dr.Close()
      End With
    Catch Exp As Exception
      ' Any exception not handled per child, such as a failed query or a NULL column, ends here.
      ' The function then returns False, its Boolean default.
      ExceptionManager.Publish(Exp)
      RaiseEvent ModuleDefError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load module definitions", Exp.Message & Exp.StackTrace & vbCrLf & Support.Utilities.ReturnInnerException(Exp.InnerException)))
      Err.Clear()
    Finally
      ' The reader is Nothing if GetSingleModuleDef threw, so the check avoids a second failure
      ' inside Finally.
      If Not dr Is Nothing Then dr.Close()
      dr = Nothing
    End Try
  End Function
  ''' <summary>
  ''' Same sequence as the ID overload, but the definition values come from a row the caller already
  ''' holds. The ID therefore comes from the row's IDModuleDef column rather than from an argument.
  ''' </summary>
  Public Function Load(ByRef srModuleDef As DataRow) As Boolean
    If _ConnectionString.Length = 0 Then
      RaiseEvent ModuleDefError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
      Return False
    End If
    ResetCollection()
    Try
      ' This value also decides which children are fetched below, so a row with the wrong
      ' IDModuleDef loads another definition's modules.
      _ID = CType(srModuleDef.Item("IDModuleDef"), Integer)
      _DesktopSrc = CType(srModuleDef.Item("DesktopSrc"), String)
      _Name = CType(srModuleDef.Item("FriendlyName"), String)
      _MobileSrc = CType(srModuleDef.Item("MobileSrc"), String)
      _EditSrc = CType(srModuleDef.Item("EditSrc"), String)
      _Release = CType(srModuleDef.Item("Release"), Integer)
      _CreatedDate = CType(srModuleDef.Item("CreatedDate"), Date)
      _OrderBy = CType(srModuleDef.Item("OrderBy"), String)
      _TitleField = CType(srModuleDef.Item("TitleField"), String)
      _PortalField = CType(srModuleDef.Item("PortalField"), String)
      _IDField = CType(srModuleDef.Item("IDField"), String)
      _RequirePack = CType(srModuleDef.Item("RequirePack"), Integer)
      _defType = CType(srModuleDef.Item("defType"), Integer)
      _ReleaseVal = CType(srModuleDef.Item("ReleaseVal"), Integer)
      _ConfigTablesID = CType(srModuleDef.Item("ConfigTablesID"), Integer)
      _ConfigID = CType(srModuleDef.Item("ConfigID"), Integer)
      _Desc = CType(srModuleDef.Item("Description"), String)
      _MasterDefID = CType(srModuleDef.Item("MasterDefID"), Integer)
      _WhereField = CType(srModuleDef.Item("WhereField"), String)
      _FromField = CType(srModuleDef.Item("FromField"), String)
      _mdGUID = CType(srModuleDef.Item("mdGUID"), String)

      ' A new data-access object is created here with the same connection string the empty-check
      ' above required.
      Dim db As New beldaVan.Data.ModulesDB(_ConnectionString)
      ' Loading from database
      Dim ds As DataSet = db.GetModulesByDefIDDS(_ID)
      ' An empty result leaves the collection empty and still counts as a successful load.
      If ds.Tables(0).Rows.Count > 0 Then
        Dim nCount As Integer
        For nCount = 0 To ds.Tables(0).Rows.Count - 1
          Dim mClass As New Modules()
          Try
            AddHandler mClass.ModuleError, AddressOf SendModuleDefError
            AddHandler mClass.VerboseEvent, AddressOf Me.SendModuleDefVerbose
            AddHandler mClass.ProgressEvent, AddressOf Me.SendProgress
            If mClass.Load(ds.Tables(0).Rows(nCount)) Then
              If Not Add(mClass, mClass.ID.ToString) Then
                RaiseEvent ModuleDefError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to add module: " & mClass.ID.ToString, ""))
                RemoveHandler mClass.ModuleError, AddressOf SendModuleDefError
                RemoveHandler mClass.VerboseEvent, AddressOf Me.SendModuleDefVerbose
                RemoveHandler mClass.ProgressEvent, AddressOf Me.SendProgress
              Else
                mClass.Parent = Me
              End If
            Else
              RaiseEvent ModuleDefError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load module: " & ds.Tables(0).Rows(nCount)("IDModules"), ""))
              RemoveHandler mClass.ModuleError, AddressOf SendModuleDefError
              RemoveHandler mClass.VerboseEvent, AddressOf Me.SendModuleDefVerbose
              RemoveHandler mClass.ProgressEvent, AddressOf Me.SendProgress
            End If
          Catch Exp As Exception
            ExceptionManager.Publish(Exp)
            RaiseEvent ModuleDefError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load module definitions", Exp.Message & Exp.StackTrace & vbCrLf & Support.Utilities.ReturnInnerException(Exp.InnerException)))
            RemoveHandler mClass.ModuleError, AddressOf SendModuleDefError
            RemoveHandler mClass.VerboseEvent, AddressOf Me.SendModuleDefVerbose
            RemoveHandler mClass.ProgressEvent, AddressOf Me.SendProgress
            Err.Clear()
          End Try
          ' Progress uses the same zero-based Record and last-index Total as in the ID overload.
          RaiseEvent ProgressEvent(Me, "", nCount, ds.Tables(0).Rows.Count - 1)
        Next
      End If
      ds = Nothing
      ' True means the definition fields were read and the child query ran. Individual children
      ' may still have failed and been reported through ModuleDefError.
      Return True
    Catch Exp As Exception
      ' Without a Return in this Catch, the function yields False.
      ExceptionManager.Publish(Exp)
      RaiseEvent ModuleDefError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load module definitions", Exp.Message & Exp.StackTrace & vbCrLf & Support.Utilities.ReturnInnerException(Exp.InnerException)))
      Err.Clear()
    End Try
  End Function
  ''' <summary>
  ''' Reads the reader's current row without calling Read and without closing it. The caller must
  ''' position it on a row first and keeps ownership of it afterwards.
  ''' </summary>
  Public Function Load(ByRef srModuleDef As System.Data.SqlClient.SqlDataReader) As Boolean
    If _ConnectionString.Length = 0 Then
      RaiseEvent ModuleDefError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
      Return False
    End If
    ResetCollection()
    Try
      ' With no current row, this first Item access throws, and the outer Catch makes the function
      ' return False.
      _ID = CType(srModuleDef.Item("IDModuleDef"), Integer)
      _DesktopSrc = CType(srModuleDef.Item("DesktopSrc"), String)
      _Name = CType(srModuleDef.Item("FriendlyName"), String)
      _MobileSrc = CType(srModuleDef.Item("MobileSrc"), String)
      _EditSrc = CType(srModuleDef.Item("EditSrc"), String)
      _Release = CType(srModuleDef.Item("Release"), Integer)
      _CreatedDate = CType(srModuleDef.Item("CreatedDate"), Date)
      _OrderBy = CType(srModuleDef.Item("OrderBy"), String)
      _TitleField = CType(srModuleDef.Item("TitleField"), String)
      _RequirePack = CType(srModuleDef.Item("RequirePack"), Integer)
      _defType = CType(srModuleDef.Item("defType"), Integer)
      _ReleaseVal = CType(srModuleDef.Item("ReleaseVal"), Integer)
      _ConfigTablesID = CType(srModuleDef.Item("ConfigTablesID"), Integer)
      _PortalField = CType(srModuleDef.Item("PortalField"), String)
      _IDField = CType(srModuleDef.Item("IDField"), String)
      _ConfigID = CType(srModuleDef.Item("ConfigID"), Integer)
      _Desc = CType(srModuleDef.Item("Description"), String)
      _MasterDefID = CType(srModuleDef.Item("MasterDefID"), Integer)
      _WhereField = CType(srModuleDef.Item("WhereField"), String)
      _FromField = CType(srModuleDef.Item("FromField"), String)
      _mdGUID = CType(srModuleDef.Item("mdGUID"), String)

      Dim db As New beldaVan.Data.ModulesDB(_ConnectionString)
      ' Loading from database
      Dim ds As DataSet = db.GetModulesByDefIDDS(_ID)
      If ds.Tables(0).Rows.Count > 0 Then
        Dim nCount As Integer
        For nCount = 0 To ds.Tables(0).Rows.Count - 1
          Dim mClass As New Modules()
          Try
            AddHandler mClass.ModuleError, AddressOf SendModuleDefError
            AddHandler mClass.VerboseEvent, AddressOf Me.SendModuleDefVerbose
            AddHandler mClass.ProgressEvent, AddressOf Me.SendProgress
            If mClass.Load(ds.Tables(0).Rows(nCount)) Then
              If Not Add(mClass, mClass.ID.ToString) Then
                ' Unlike the other overloads, these messages do not include the module's ID.
                RaiseEvent ModuleDefError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to add module", ""))
                RemoveHandler mClass.ModuleError, AddressOf SendModuleDefError
                RemoveHandler mClass.VerboseEvent, AddressOf Me.SendModuleDefVerbose
                RemoveHandler mClass.ProgressEvent, AddressOf Me.SendProgress
              Else
                mClass.Parent = Me
              End If
            Else
              ' A False result from the child's Load lands here. An exception from it goes to the
              ' Catch below instead.
              RaiseEvent ModuleDefError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load module", ""))
              RemoveHandler mClass.ModuleError, AddressOf SendModuleDefError
              RemoveHandler mClass.VerboseEvent, AddressOf Me.SendModuleDefVerbose
              RemoveHandler mClass.ProgressEvent, AddressOf Me.SendProgress
            End If
          Catch Exp As Exception
            ExceptionManager.Publish(Exp)
            RaiseEvent ModuleDefError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load module definitions", Exp.Message & Exp.StackTrace & vbCrLf & Support.Utilities.ReturnInnerException(Exp.InnerException)))
            RemoveHandler mClass.ModuleError, AddressOf SendModuleDefError
            RemoveHandler mClass.VerboseEvent, AddressOf Me.SendModuleDefVerbose
            RemoveHandler mClass.ProgressEvent, AddressOf Me.SendProgress
            Err.Clear()
          End Try
          RaiseEvent ProgressEvent(Me, "", nCount, ds.Tables(0).Rows.Count - 1)
        Next
      End If
      ds = Nothing
      ' As in the other overloads, True does not mean every child was added.
      Return True
    Catch Exp As Exception
      ExceptionManager.Publish(Exp)
      RaiseEvent ModuleDefError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load module definitions", Exp.Message & Exp.StackTrace & vbCrLf & Support.Utilities.ReturnInnerException(Exp.InnerException)))
      Err.Clear()
    End Try
  End Function
#End Region

#Region " Private Members "
  ''' <summary>
  ''' Backing fields for the properties below. Only the Load overloads and the gated setters write
  ''' them.
  ''' </summary>
  Private _CanEdit As Boolean
  Private _ConnectionString As String
  Private _Mark As Boolean
  Private _Release As Integer
  ''' <summary>
  ''' Numeric fields start at 0 and string fields at an empty string, so an object that never loaded
  ''' reports zeros and empty strings rather than Nothing.
  ''' </summary>
  Private _ID As Integer = 0
  Private _ConfigID As Integer = 0
  Private _MasterDefID As Integer = 0
  ''' <summary>
  ''' No Load overload reads a value into this field; it changes only through the PortalID setter.
  ''' </summary>
  Private _PortalID As Integer = 0
  Private _RequirePack As Integer = 0
  Private _ConfigTablesID As Integer = 0
  Private _defType As Integer = 0
  Private _ReleaseVal As Integer = 0
  Private _Name As String = ""
  Private _DesktopSrc As String = ""
  Private _EditSrc As String = ""
  Private _MobileSrc As String = ""
  ''' <summary>
  ''' Set to Now by the constructor, then overwritten from the CreatedDate column on load.
  ''' </summary>
  Private _CreatedDate As Date
  Private _OrderBy As String = ""
  Private _mdGUID As String = ""

  Private _TitleField As String = ""
  Private _PortalField As String = ""
  Private _IDField As String = ""
  Private _WhereField As String = ""
  Private _FromField As String = ""
  Private _Desc As String = ""

#End Region

#Region " Public Properties "

  ''' <summary>
  ''' Unlike the other setters, this one is not gated by CanEdit, and nothing in this class reads
  ''' the flag.
  ''' </summary>
  <System.ComponentModel.Browsable(False)> Friend Property Mark() As Boolean
    Get
      Return _Mark
    End Get

    Set(ByVal value As Boolean)
      _Mark = value
    End Set
  End Property

  ''' <summary>
  ''' The Category attributes group properties in a property grid. The Browsable(False) ones are
  ''' hidden there.
  ''' </summary>
  <System.ComponentModel.Category("Configuration")> Public Property Release() As Integer
    Get
      Return _Release
    End Get

    Set(ByVal Value As Integer)
      If _CanEdit Then
        _Release = Value
      End If
    End Set
  End Property
  ''' <summary>
  ''' Changing the ID does not reload the children; they remain the ones fetched for the ID used at
  ''' load time.
  ''' </summary>
  <System.ComponentModel.Browsable(False)> Public Property ID() As Integer
    Get
      Return _ID
    End Get

    Set(ByVal value As Integer)
      If _CanEdit Then
        _ID = value
      End If
    End Set
  End Property
  ''' <summary>
  ''' Friend scope keeps this setter and getter inside the assembly, but it is still gated by
  ''' CanEdit.
  ''' </summary>
  <System.ComponentModel.Browsable(False)> Friend Property ConfigID() As Integer
    Get
      Return _ConfigID
    End Get

    Set(ByVal value As Integer)
      If _CanEdit Then
        _ConfigID = value
      End If
    End Set
  End Property
  ''' <summary>
  ''' Filled from the MasterDefID column on load.
  ''' </summary>
  <System.ComponentModel.Browsable(False)> Public Property MasterDefID() As Integer
    Get
      Return _MasterDefID
    End Get

    Set(ByVal value As Integer)
      If _CanEdit Then
        _MasterDefID = value
      End If
    End Set
  End Property
  ''' <summary>
  ''' Stays 0 unless set while CanEdit is True, since loading never fills it.
  ''' </summary>
  <System.ComponentModel.Browsable(False)> Public Property PortalID() As Integer
    Get
      Return _PortalID
    End Get

    Set(ByVal value As Integer)
      If _CanEdit Then
        _PortalID = value
      End If
    End Set
  End Property
  ''' <summary>
  ''' Filled from the RequirePack column; like the other Integer columns, a NULL there makes the
  ''' load fail.
  ''' </summary>
  <System.ComponentModel.Category("Configuration")> Public Property RequirePack() As Integer
    Get
      Return _RequirePack
    End Get

    Set(ByVal value As Integer)
      If _CanEdit Then
        _RequirePack = value
      End If
    End Set
  End Property
  <System.ComponentModel.Category("Configuration")> Public Property ConfigTablesID() As Integer
    Get
      Return _ConfigTablesID
    End Get

    Set(ByVal Value As Integer)
      If _CanEdit Then
        _ConfigTablesID = Value
      End If
    End Set
  End Property
  <System.ComponentModel.Category("Configuration")> Public Property defType() As Integer
    Get
      Return _defType
    End Get

    Set(ByVal Value As Integer)
      If _CanEdit Then
        _defType = Value
      End If
    End Set
  End Property
  <System.ComponentModel.Category("Configuration")> Public Property ReleaseVal() As Integer
    Get
      Return _ReleaseVal
    End Get

    Set(ByVal Value As Integer)
      If _CanEdit Then
        _ReleaseVal = Value
      End If
    End Set
  End Property
  ''' <summary>
  ''' ToString returns this same field, so changing Name also changes how the object displays in
  ''' lists.
  ''' </summary>
  <System.ComponentModel.Category("Configuration")> Public Property Name() As String
    Get
      Return _Name
    End Get

    Set(ByVal value As String)
      If _CanEdit Then
        _Name = value
      End If
    End Set
  End Property
  ''' <summary>
  ''' DesktopSrc, EditSrc and MobileSrc are each filled from the column of the same name on every
  ''' load.
  ''' </summary>
  <System.ComponentModel.Category("Configuration")> Public Property DesktopSrc() As String
    Get
      Return _DesktopSrc
    End Get

    Set(ByVal value As String)
      If _CanEdit Then
        _DesktopSrc = value
      End If
    End Set
  End Property
  <System.ComponentModel.Category("Configuration")> Public Property EditSrc() As String
    Get
      Return _EditSrc
    End Get

    Set(ByVal value As String)
      If _CanEdit Then
        _EditSrc = value
      End If
    End Set
  End Property
  <System.ComponentModel.Category("Configuration")> Public Property MobileSrc() As String
    Get
      Return _MobileSrc
    End Get

    Set(ByVal value As String)
      If _CanEdit Then
        _MobileSrc = value
      End If
    End Set
  End Property
  ''' <summary>
  ''' A load replaces the construction-time default with the stored date, so a setter change is lost
  ''' on the next Load.
  ''' </summary>
  <System.ComponentModel.Category("Configuration")> Public Property CreatedDate() As Date
    Get
      Return _CreatedDate
    End Get

    Set(ByVal value As Date)
      If _CanEdit Then
        _CreatedDate = value
      End If
    End Set
  End Property
  ''' <summary>
  ''' This and the other Table-category fields hold text read directly from the definition row;
  ''' nothing in this class checks their content.
  ''' </summary>
  <System.ComponentModel.Category("Table")> Public Property OrderBy() As String
    Get
      Return _OrderBy
    End Get

    Set(ByVal value As String)
      If _CanEdit Then
        _OrderBy = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Kept as a String exactly as stored. It is not parsed into a Guid here.
  ''' </summary>
  <System.ComponentModel.Category("Configuration")> Public Property mdGUID() As String
    Get
      Return _mdGUID
    End Get

    Set(ByVal value As String)
      If _CanEdit Then
        _mdGUID = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Filled from the TitleField column on load.
  ''' </summary>
  <System.ComponentModel.Category("Table")> Public Property TitleField() As String
    Get
      Return _TitleField
    End Get

    Set(ByVal value As String)
      If _CanEdit Then
        _TitleField = value
      End If
    End Set
  End Property
  <System.ComponentModel.Category("Table")> Public Property PortalField() As String
    Get
      Return _PortalField
    End Get

    Set(ByVal value As String)
      If _CanEdit Then
        _PortalField = value
      End If
    End Set
  End Property
  ''' <summary>
  ''' Filled from the IDField column on load.
  ''' </summary>
  <System.ComponentModel.Category("Table")> Public Property IDField() As String
    Get
      Return _IDField
    End Get

    Set(ByVal value As String)
      If _CanEdit Then
        _IDField = value
      End If
    End Set
  End Property
  ''' <summary>
  ''' WhereField and FromField are read from columns of the same names and only stored here.
  ''' </summary>
  <System.ComponentModel.Category("Table")> Public Property WhereField() As String
    Get
      Return _WhereField
    End Get

    Set(ByVal value As String)
      If _CanEdit Then
        _WhereField = value
      End If
    End Set
  End Property
  <System.ComponentModel.Category("Table")> Public Property FromField() As String
    Get
      Return _FromField
    End Get

    Set(ByVal value As String)
      If _CanEdit Then
        _FromField = value
      End If
    End Set
  End Property
  ''' <summary>
  ''' Backed by _Desc, which is filled from the Description column; it is hidden from the property
  ''' grid like the ID fields.
  ''' </summary>
  <System.ComponentModel.Browsable(False)> Public Property Description() As String
    Get
      Return _Desc
    End Get
    Set(ByVal value As String)
      If _CanEdit Then
        _Desc = value
      End If
    End Set
  End Property

#End Region

End Class
End Namespace
