' Keeps an in-memory collection of ModuleDef objects for one configuration and portal, keyed by
' each definition's mdGUID, and mirrors changes to the database through ModulesDB. Load either
' fills the list from the configuration's rows or, when FillObject is False, only records the IDs.
' The Add, Remove and Save methods write a database row and update the list in the same call. Sync
' reconciles the list against the configuration given by MasterID as a mark-and-sweep: MarkItems
' flags every item, matched master rows clear the flag or add a new item, DeleteMarks removes what
' stayed flagged, and Save writes the rest. Child ModuleDef events are relayed through private
' Send methods, so callers subscribe only to this list's events. _ID, _PortalID and
' _ConnectionString are shared state set by the constructor or Load and read by the database
' calls.
Option Strict Off
Option Explicit On 

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Interfaces
Imports beldaVan.Core.Support

Namespace Configuration

    Public Class ModuleDefList
        Inherits SysBaseCollection

        ''' <summary>
        ''' Raised for every failure this list detects and for errors relayed from child ModuleDef
        ''' objects; most failures are reported here instead of being thrown.
        ''' </summary>
        Public Event ModuleDefListError(ByVal sender As Object, ByVal e As IEventable)

        ''' <summary>
        ''' Record runs from 0 to Total, where Total is the row count minus one, so 4 rows report
        ''' 0..3 of 3.
        ''' </summary>
        Public Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
        ''' <summary>
        ''' Also raised by Sync for each field it overwrites, naming the master IDModuleDef whose
        ''' value differed.
        ''' </summary>
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)

        ''' <summary>
        ''' Relay handlers attached to each child ModuleDef; they pass the child's sender through,
        ''' so a subscriber sees the child as sender and this list's event as the source.
        ''' </summary>
        Private Sub SendModuleDefListVerbose(ByVal sender As Object, ByRef e As IEventable)
            RaiseEvent VerboseEvent(sender, e)
        End Sub


        Private Sub SendModuleDefListError(ByVal sender As Object, ByVal e As IEventable)
            RaiseEvent ModuleDefListError(sender, e)
        End Sub
        Private Sub SendProgress(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
            RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
        End Sub

        ''' <summary>
        ''' Configuration ID exposed as ConfigID; Load sets it, and AddModuleDef writes it into
        ''' every new row and definition.
        ''' </summary>
        Private _ID As Integer
        <System.ComponentModel.Browsable(False)> Public Parent As Configuration
        ''' <summary>
        ''' Portal ID set by Load and passed as the portal argument on every insert and update.
        ''' </summary>
        Private _PortalID As Integer
        Private _CanEdit As Boolean
        ''' <summary>
        ''' True only after a Load with FillObject set; Sync reloads first when it is False, because
        ''' a shallow Load leaves the list without items.
        ''' </summary>
        Private _DeepLoad As Boolean

        ''' <summary>
        ''' Every database method checks its length first; when it is empty, the method raises
        ''' ModuleDefListError and returns False without touching the database.
        ''' </summary>
        Private _ConnectionString As String

        '------------------------------------------------------------------------------------------
        'New
        '------------------------------------------------------------------------------------------
        Sub New(ByVal aConnection As String)
            ' Only stores the connection string; ConfigID and PortalID stay 0 until Load or a
            ' setter assigns them.
            _ConnectionString = aConnection
        End Sub

        '------------------------------------------------------------------------------------------
        'ConfigID
        '------------------------------------------------------------------------------------------
        <System.ComponentModel.Browsable(False)> _
        Public Property ConfigID() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal Value As Integer)
                ' Changing this does not reload the list; it only changes the config ID that later
                ' AddModuleDef calls write.
                _ID = Value
            End Set
        End Property

        '------------------------------------------------------------------------------------------
        'PortalID
        '------------------------------------------------------------------------------------------
        <System.ComponentModel.Browsable(False)> _
        Friend Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)
                ' Used on every insert and update, so set it, or call Load, before saving.
                _PortalID = Value
            End Set
        End Property

        '------------------------------------------------------------------------------------------
        'CanEdit
        '------------------------------------------------------------------------------------------
        <System.ComponentModel.Browsable(False)> _
        Friend Property CanEdit() As Boolean
            Get
                Return _CanEdit
            End Get
            Set(ByVal Value As Boolean)
                _CanEdit = Value
            End Set
        End Property

        '------------------------------------------------------------------------------------------
        'DeepLoad
        '------------------------------------------------------------------------------------------
        <System.ComponentModel.Browsable(False)> _
        Friend Property DeepLoad() As Boolean
            Get
                Return _DeepLoad
            End Get
            Set(ByVal Value As Boolean)
                ' Setting it to True by hand makes Sync skip its reload and sync whatever items
                ' are already in the list.
                _DeepLoad = Value
            End Set
        End Property

        ''' <summary>
        ''' A new value applies only to later database calls; ModuleDef objects already in the list
        ''' were built with the old string.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ConnectionString() As String
            Get
                Return _ConnectionString
            End Get
            Set(ByVal Value As String)
                _ConnectionString = Value
            End Set
        End Property

        '------------------------------------------------------------------------------------------
        'Save
        '------------------------------------------------------------------------------------------
        Public Function Save() As Boolean
            ' Saves each item through SaveModuleDef, which finds the item again by its ID.
            Dim mModuleDef As ModuleDef
            Dim blnReturn As Boolean = True

            For Each mModuleDef In Me 'in the collection
                ' A failure does not stop the loop: with three items where the second fails, the
                ' first and third are still saved and Save returns False. An item whose ID is 0
                ' always fails, because ModuleDefExist never matches 0.
                If Not SaveModuleDef(mModuleDef.ID) Then blnReturn = False
            Next
            Return blnReturn
        End Function

        '------------------------------------------------------------------------------------------
        'RemoveModuleDef
        '------------------------------------------------------------------------------------------
        Public Function RemoveModuleDef(ByVal id As Integer) As Boolean
            ' Deletes the database row first and then drops the item from the collection under its
            ' mdGUID key, the key Add used.
            Dim dbModules As beldaVan.Data.ModulesDB
            Dim emModuleDef As ModuleDef

            If _ConnectionString.Length = 0 Then
                RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("RemoveModuleDef", EventArgType.Message, EventLogEntryType.Error, "Connection string not set"))
                Return False
            End If
            ' An ID of 0 never matches, so an unsaved definition cannot be removed by ID.
            If ModuleDefExist(id, emModuleDef) Then
                'Remove from database
                dbModules = New beldaVan.Data.ModulesDB(_ConnectionString)
                dbModules.DeleteModuleDef(emModuleDef.ID)
                ' The collection is keyed by mdGUID, not by ID, so the GUID of the found item is
                ' used here.
                Me.Remove(emModuleDef.mdGUID)
                dbModules = Nothing
                Return True
            Else
                ' After this event the function ends without Return, so it yields the Boolean
                ' default, False.
                RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("RemoveModuleDef", EventArgType.Message, EventLogEntryType.Error, "ModuleDef does not exist"))
            End If
        End Function

        '------------------------------------------------------------------------------------------
        'RemoveModuleDef
        '------------------------------------------------------------------------------------------
        Public Function RemoveModuleDef(ByVal mdGUID As String) As Boolean
            ' Same delete-then-remove order as the ID overload, but the lookup is by mdGUID; an
            ' empty GUID never matches.
            Dim dbModules As beldaVan.Data.ModulesDB
            Dim emModuleDef As ModuleDef

            If _ConnectionString.Length = 0 Then
                RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("RemoveModuleDef", EventArgType.Message, EventLogEntryType.Error, "Connection string not set"))
                Return False
            End If

            If ModuleDefExist(mdGUID, emModuleDef) Then
                'Remove from database
                dbModules = New beldaVan.Data.ModulesDB(_ConnectionString)
                dbModules.DeleteModuleDef(emModuleDef.ID)
                Me.Remove(emModuleDef.mdGUID)
                dbModules = Nothing
                Return True
            Else
                ' Falls through to the default False return after reporting the missing GUID.
                RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("RemoveModuleDef", EventArgType.Message, EventLogEntryType.Error, "Field does not exist"))
            End If
        End Function

        '******************************************************************************************
        'AddModuleDef & Remove
        '******************************************************************************************
        Public Function AddModuleDef(ByVal mdGUID As String, ByRef aModuleDef As ModuleDef) As Boolean
            ' Builds a brand-new ModuleDef for mdGUID, inserts its database row, reloads it from
            ' that row and adds it to the list. The new object is returned through the ByRef
            ' argument.
            Dim dbModules As beldaVan.Data.ModulesDB
            Dim m As ModuleDef = Nothing

            ' Unlike the lookup miss below, this path reports an event before returning False.
            If _ConnectionString.Length = 0 Then
                RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("AddModuleDef", EventArgType.Message, EventLogEntryType.Error, "Connection string not set"))
                Return False
            End If

            ' When the GUID is already in the list, nothing is created or reported, aModuleDef is
            ' left unchanged and the result is the default False.
            If Not ModuleDefExist(mdGUID, m) Then
                dbModules = New beldaVan.Data.ModulesDB(_ConnectionString)
                ' Replaces the caller's reference, so whatever the caller passed in is discarded.
                aModuleDef = New ModuleDef(_ConnectionString)
                Try
                    ' Handlers are attached before the insert, so events raised by Load below
                    ' already reach this list's subscribers.
                    AddHandler aModuleDef.ModuleDefError, AddressOf SendModuleDefListError
                    AddHandler aModuleDef.VerboseEvent, AddressOf SendModuleDefListVerbose
                    AddHandler aModuleDef.ProgressEvent, AddressOf SendProgress
                    aModuleDef.CanEdit = True
                    aModuleDef.mdGUID = mdGUID
                    aModuleDef.CreatedDate = Now
                    ' Release -1 and the current time are stored in the row the insert below
                    ' creates.
                    aModuleDef.Release = -1
                    aModuleDef.ConfigID = _ID
                    ' The database assigns the ID; the literal False, 0, 0, -1 are the same four
                    ' values SaveModuleDef uses when it has to insert.
                    aModuleDef.ID = dbModules.AddModuleDef(_PortalID, aModuleDef.Name, aModuleDef.DesktopSrc, aModuleDef.EditSrc, aModuleDef.MobileSrc, aModuleDef.Release, aModuleDef.CreatedDate, aModuleDef.OrderBy, aModuleDef.TitleField, aModuleDef.PortalField, aModuleDef.IDField, _
                    _ID, aModuleDef.Description, aModuleDef.MasterDefID, aModuleDef.WhereField, aModuleDef.FromField, False, 0, 0, -1, aModuleDef.mdGUID, aModuleDef.RequirePack, aModuleDef.ConfigTablesID, aModuleDef.defType, aModuleDef.ReleaseVal)

                    'Reload from the module definitions
                    aModuleDef.Load(aModuleDef.ID)

                    ' Load's result is ignored in this overload, so the object is added even if
                    ' reloading it failed.
                    If Not Add(aModuleDef, aModuleDef.mdGUID) Then
                        RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("AddModuleDef", EventArgType.Message, EventLogEntryType.Error, "Unable to add module definition"))
                        ' Detaching the relays on failure keeps an object this list does not hold
                        ' from raising events through it.
                        RemoveHandler aModuleDef.ModuleDefError, AddressOf SendModuleDefListError
                        RemoveHandler aModuleDef.VerboseEvent, AddressOf SendModuleDefListVerbose
                        RemoveHandler aModuleDef.ProgressEvent, AddressOf SendProgress
                    Else
                        Return True
                    End If
                Catch ex As Exception
                    ' Any exception from the insert, Load or Add ends here; the caller gets the
                    ' default False, and aModuleDef still holds the new object.
                    ExceptionManager.Publish(ex)
                    RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load table list", ex.Message & ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)))
                    RemoveHandler aModuleDef.ModuleDefError, AddressOf SendModuleDefListError
                    RemoveHandler aModuleDef.VerboseEvent, AddressOf SendModuleDefListVerbose
                    RemoveHandler aModuleDef.ProgressEvent, AddressOf SendProgress

                End Try
            End If
        End Function

        '******************************************************************************************
        'AddModuleDef & Remove
        '******************************************************************************************
        Public Function AddModuleDef(ByRef aModuleDef As ModuleDef) As Boolean
            ' Inserts the caller's own ModuleDef as it is, then reloads it by the new ID, and adds
            ' it only if that reload succeeds.
            Dim dbModules As beldaVan.Data.ModulesDB
            Dim m As ModuleDef = Nothing

            If _ConnectionString.Length = 0 Then
                RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("AddModuleDef", EventArgType.Message, EventLogEntryType.Error, "Connection string not set"))
                Return False
            End If

            ' The check is by ID, and an ID of 0 never matches, so an unsaved object always passes
            ' and gets a new row.
            If Not ModuleDefExist(aModuleDef.ID, m) Then
                dbModules = New beldaVan.Data.ModulesDB(_ConnectionString)
                Try
                    AddHandler aModuleDef.ModuleDefError, AddressOf SendModuleDefListError
                    AddHandler aModuleDef.VerboseEvent, AddressOf SendModuleDefListVerbose
                    AddHandler aModuleDef.ProgressEvent, AddressOf SendProgress
                    aModuleDef.CanEdit = True
                    ' Overwrites the caller's ID with the one the database generated, which is
                    ' what Load uses next.
                    aModuleDef.ID = dbModules.AddModuleDef(_PortalID, aModuleDef.Name, aModuleDef.DesktopSrc, aModuleDef.EditSrc, aModuleDef.MobileSrc, aModuleDef.Release, aModuleDef.CreatedDate, aModuleDef.OrderBy, aModuleDef.TitleField, aModuleDef.PortalField, aModuleDef.IDField, _
                    _ID, aModuleDef.Description, aModuleDef.MasterDefID, aModuleDef.WhereField, aModuleDef.FromField, False, 0, 0, -1, aModuleDef.mdGUID, aModuleDef.RequirePack, aModuleDef.ConfigTablesID, aModuleDef.defType, aModuleDef.ReleaseVal)

                    ' Both failure branches below report the same message and detach the relays,
                    ' so the caller only sees False.
                    If aModuleDef.Load(aModuleDef.ID) Then
                        If Not Add(aModuleDef, aModuleDef.mdGUID) Then
                            RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("AddModuleDef", EventArgType.Message, EventLogEntryType.Error, "Unable to add module definition"))
                            RemoveHandler aModuleDef.ModuleDefError, AddressOf SendModuleDefListError
                            RemoveHandler aModuleDef.VerboseEvent, AddressOf SendModuleDefListVerbose
                            RemoveHandler aModuleDef.ProgressEvent, AddressOf SendProgress
                        Else
                            Return True
                        End If
                    Else
                        RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("AddModuleDef", EventArgType.Message, EventLogEntryType.Error, "Unable to add module definition"))
                        RemoveHandler aModuleDef.ModuleDefError, AddressOf SendModuleDefListError
                        RemoveHandler aModuleDef.VerboseEvent, AddressOf SendModuleDefListVerbose
                        RemoveHandler aModuleDef.ProgressEvent, AddressOf SendProgress
                    End If
                Catch ex As Exception
                    ' Publishes through the Exception Management Application Block, then reports
                    ' the error as an event instead of rethrowing.
                    ExceptionManager.Publish(ex)
                    RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load table list", ex.Message & ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)))
                    RemoveHandler aModuleDef.ModuleDefError, AddressOf SendModuleDefListError
                    RemoveHandler aModuleDef.VerboseEvent, AddressOf SendModuleDefListVerbose
                    RemoveHandler aModuleDef.ProgressEvent, AddressOf SendProgress
                    ' Clears the Visual Basic Err object so it does not carry this error on to
                    ' code that later reads Err.
                    Err.Clear()
                End Try
                ' Reached after every path except the success return; the function result is still
                ' the default False there.
                dbModules = Nothing
            End If
        End Function

        '******************************************************************************************
        Public Function ModuleDefExist(ByVal ID As Integer, Optional ByRef retModuleDef As ModuleDef = Nothing) As Boolean
            Dim mModuleDef As ModuleDef

            For Each mModuleDef In Me 'in the collection
                If mModuleDef.ID = ID And ID <> 0 Then
                    retModuleDef = mModuleDef
                    Return True
                End If
            Next
            retModuleDef = Nothing

        End Function

        ''' <summary>
        ''' Matches on MasterDefID, the link Sync records between a local definition and its master
        ''' row, so a definition created outside Sync (MasterDefID 0) is never found here.
        ''' </summary>
        Public Function MasterDefExist(ByVal ID As Integer, Optional ByRef retModuleDef As ModuleDef = Nothing) As Boolean
            Dim mModuleDef As ModuleDef

            For Each mModuleDef In Me 'in the collection
                If mModuleDef.MasterDefID = ID And ID <> 0 Then
                    retModuleDef = mModuleDef
                    Return True
                End If
            Next
            retModuleDef = Nothing

        End Function

        ''' <summary>
        ''' A non-empty list with a Nothing mdGUID throws here, because And evaluates mdGUID.Length
        ''' on every pass; pass an empty string to get a plain miss.
        ''' </summary>
        Public Function ModuleDefExist(ByVal mdGUID As String, Optional ByRef retModuleDef As ModuleDef = Nothing) As Boolean
            Dim mModuleDef As ModuleDef

            For Each mModuleDef In Me 'in the collection
                If mModuleDef.mdGUID = mdGUID And mdGUID.Length <> 0 Then
                    retModuleDef = mModuleDef
                    Return True
                End If
            Next
            retModuleDef = Nothing

        End Function

        ''' <summary>
        ''' First step of Sync's mark-and-sweep: every item starts out marked as a candidate for
        ''' deletion.
        ''' </summary>
        Public Function MarkItems() As Boolean
            Dim mModuleDef As ModuleDef

            For Each mModuleDef In Me 'in the collection
                mModuleDef.Mark = True
            Next
            mModuleDef = Nothing
            Return True
        End Function

        ''' <summary>
        ''' Second step of the sweep: removes every item still marked from both the database and the
        ''' list, and always returns True, reporting each failure only as an event.
        ''' </summary>
        Public Function DeleteMarks() As Boolean
            Dim mModuleDef As ModuleDef

            For Each mModuleDef In Me 'in the collection
                If mModuleDef.Mark Then
                    ' Removal is by ID, so a marked item with ID 0 fails and produces both
                    ' RemoveModuleDef's error and this one.
                    If Not RemoveModuleDef(mModuleDef.ID) Then
                        RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("DeleteMarks", EventArgType.Message, EventLogEntryType.Error, "Failed to remove the module definition from the system"))
                    End If
                End If
            Next
            mModuleDef = Nothing
            Return True
        End Function

        ''' <summary>
        ''' Writes one item by its ID: an update when its row still exists, otherwise an insert that
        ''' gives the item a new ID.
        ''' </summary>
        Public Function SaveModuleDef(ByVal ID As Integer) As Boolean
            Dim dbModules As beldaVan.Data.ModulesDB
            Dim emModuleDef As ModuleDef
            Dim mdrModuleDef As SqlClient.SqlDataReader

            If _ConnectionString.Length = 0 Then
                RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("SaveModuleDef", EventArgType.Message, EventLogEntryType.Error, "Connection string not set"))
                Return False
            End If

            If ModuleDefExist(ID, emModuleDef) Then
                dbModules = New beldaVan.Data.ModulesDB(_ConnectionString)
                ' The current row is read so that the four columns this class does not track can
                ' be passed back unchanged.
                mdrModuleDef = dbModules.GetSingleModuleDef(emModuleDef.ID)
                Try
                    ' defInternal, defTabID, defElementsID and defPortalID are copied from the
                    ' existing row, so an update never alters them; the insert branch writes
                    ' False, 0, 0, -1 instead.
                    If mdrModuleDef.Read Then
                        dbModules.UpdateModuleDef(emModuleDef.ID, _PortalID, emModuleDef.Name, emModuleDef.DesktopSrc, emModuleDef.EditSrc, emModuleDef.MobileSrc, emModuleDef.Release, emModuleDef.CreatedDate, emModuleDef.OrderBy, emModuleDef.TitleField, emModuleDef.PortalField, emModuleDef.IDField, _
                        emModuleDef.ConfigID, emModuleDef.Description, emModuleDef.MasterDefID, emModuleDef.WhereField, emModuleDef.FromField, CType(mdrModuleDef("defInternal"), Boolean), CType(mdrModuleDef("defTabID"), Integer), CType(mdrModuleDef("defElementsID"), Integer), _
                        CType(mdrModuleDef("defPortalID"), Integer), emModuleDef.mdGUID, emModuleDef.RequirePack, emModuleDef.ConfigTablesID, emModuleDef.defType, emModuleDef.ReleaseVal)
                    Else
                        ' The insert stores the item's own ConfigID, while AddModuleDef writes the
                        ' list's _ID.
                        emModuleDef.ID = dbModules.AddModuleDef(_PortalID, emModuleDef.Name, emModuleDef.DesktopSrc, emModuleDef.EditSrc, emModuleDef.MobileSrc, emModuleDef.Release, emModuleDef.CreatedDate, emModuleDef.OrderBy, emModuleDef.TitleField, emModuleDef.PortalField, emModuleDef.IDField, _
                            emModuleDef.ConfigID, emModuleDef.Description, emModuleDef.MasterDefID, emModuleDef.WhereField, emModuleDef.FromField, False, 0, 0, -1, emModuleDef.mdGUID, emModuleDef.RequirePack, emModuleDef.ConfigTablesID, emModuleDef.defType, emModuleDef.ReleaseVal)
                    End If
                Finally
                    ' The reader is closed in Finally so the connection behind it is released even
                    ' when the update or insert throws.
                    If Not mdrModuleDef Is Nothing Then mdrModuleDef.Close()
                End Try
                dbModules = Nothing
                Return True
            Else
                ' An unknown ID, including 0, reports the error and returns the default False.
                RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("SaveModuleDef", EventArgType.Message, EventLogEntryType.Error, "Field does not exist"))
            End If
        End Function


        '------------------------------------------------------------------------------------------
        'Sync
        '------------------------------------------------------------------------------------------
        Public Function Sync(ByVal MasterID As Integer, Optional ByVal ProgressDescription As String = "") As Boolean
            ' Load resets the collection, so any unsaved changes are lost if the list was only
            ' shallow-loaded; a failed Load stops Sync before anything is marked.
            If Not _DeepLoad Then If Not Load(_ID, _PortalID, True) Then Return False
            ' From here on, items stay marked unless a master row matches them.
            If Not MarkItems() Then
                RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("MarkItems", EventArgType.Message, EventLogEntryType.Error, "Unable to mark items"))
                Return False
            End If
            ' The With block supplies the ModulesDB instance used for the single query below.
            With New beldaVan.Data.ModulesDB(_ConnectionString)
                Try
                    Dim l As Integer
                    ' Reads the master configuration's rows with the same query Load uses for this
                    ' configuration; the True flag is passed as Load passes it.
                    Dim p As DataSet = .GetModuleDefByConfigDS(MasterID, True)

                    If p.Tables(0).Rows.Count > 0 Then
                        For l = 0 To p.Tables(0).Rows.Count - 1
                            Try
                                ' This fresh object is only a placeholder: MasterDefExist or
                                ' AddModuleDef replaces it through their ByRef argument.
                                Dim mdData As New ModuleDef(_ConnectionString)
                                ' Did we find it?
                                If MasterDefExist(p.Tables(0).Rows(l)("IDModuleDef"), mdData) Then
                                    ' Clearing the mark is what keeps this item out of
                                    ' DeleteMarks.
                                    mdData.Mark = False
                                    ' Only items with Release 1 or lower are made editable here;
                                    ' others keep their current CanEdit.
                                    If mdData.Release <= 1 Then mdData.CanEdit = True
                                    ' Yes we did... now let's see if we need to synchronize...
                                    If mdData.Name <> p.Tables(0).Rows(l)("FriendlyName") Then mdData.Name = p.Tables(0).Rows(l)("FriendlyName")
                                    ' Name above is overwritten without an event; this field and
                                    ' those below raise VerboseEvent naming the master IDModuleDef
                                    ' only when they actually differ. With Option Strict Off, each
                                    ' comparison and assignment with the row's Object value is
                                    ' converted at run time.
                                    If mdData.DesktopSrc <> p.Tables(0).Rows(l)("DesktopSrc") Then mdData.DesktopSrc = p.Tables(0).Rows(l)("DesktopSrc") : RaiseEvent VerboseEvent(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Information, "DesktopSrc is different for " & p.Tables(0).Rows(l)("IDModuleDef"), ""))
                                    If mdData.EditSrc <> p.Tables(0).Rows(l)("EditSrc") Then mdData.EditSrc = p.Tables(0).Rows(l)("EditSrc") : RaiseEvent VerboseEvent(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Information, "EditSrc is different for " & p.Tables(0).Rows(l)("IDModuleDef"), ""))
                                    If mdData.MobileSrc <> p.Tables(0).Rows(l)("MobileSrc") Then mdData.MobileSrc = p.Tables(0).Rows(l)("MobileSrc") : RaiseEvent VerboseEvent(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Information, "MobileSrc is different for " & p.Tables(0).Rows(l)("IDModuleDef"), ""))
                                    If mdData.OrderBy <> p.Tables(0).Rows(l)("OrderBy") Then mdData.OrderBy = p.Tables(0).Rows(l)("OrderBy") : RaiseEvent VerboseEvent(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Information, "OrderBy is different for " & p.Tables(0).Rows(l)("IDModuleDef"), ""))
                                    If mdData.TitleField <> p.Tables(0).Rows(l)("TitleField") Then mdData.TitleField = p.Tables(0).Rows(l)("TitleField") : RaiseEvent VerboseEvent(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Information, "TitleField is different for " & p.Tables(0).Rows(l)("IDModuleDef"), ""))
                                    If mdData.PortalField <> p.Tables(0).Rows(l)("PortalField") Then mdData.PortalField = p.Tables(0).Rows(l)("PortalField") : RaiseEvent VerboseEvent(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Information, "PortalField is different for " & p.Tables(0).Rows(l)("IDModuleDef"), ""))
                                    If mdData.IDField <> p.Tables(0).Rows(l)("IDField") Then mdData.IDField = p.Tables(0).Rows(l)("IDField") : RaiseEvent VerboseEvent(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Information, "IDField is different for " & p.Tables(0).Rows(l)("IDModuleDef"), ""))
                                    If mdData.Description <> p.Tables(0).Rows(l)("Description") Then mdData.Description = p.Tables(0).Rows(l)("Description") : RaiseEvent VerboseEvent(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Information, "Description is different for " & p.Tables(0).Rows(l)("IDModuleDef"), ""))
                                    If mdData.WhereField <> p.Tables(0).Rows(l)("WhereField") Then mdData.WhereField = p.Tables(0).Rows(l)("WhereField") : RaiseEvent VerboseEvent(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Information, "WhereField is different for " & p.Tables(0).Rows(l)("IDModuleDef"), ""))
                                    If mdData.FromField <> p.Tables(0).Rows(l)("FromField") Then mdData.FromField = p.Tables(0).Rows(l)("FromField") : RaiseEvent VerboseEvent(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Information, "FromField is different for " & p.Tables(0).Rows(l)("IDModuleDef"), ""))
                                    ' ConfigTablesID and RequirePack are always copied, with no
                                    ' comparison and no event.
                                    mdData.ConfigTablesID = p.Tables(0).Rows(l)("ConfigTablesID")
                                    mdData.RequirePack = p.Tables(0).Rows(l)("RequirePack")
                                Else
                                    'Couldn't find it so lets add it...
                                    If Not AddModuleDef(p.Tables(0).Rows(l)("mdGUID"), mdData) Then
                                        ' A failed add leaves nothing to unmark, and processing
                                        ' continues with the next master row.
                                        RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Error, "Error adding new module definition", p.Tables(0).Rows(l)("FriendlyName")))
                                    Else
                                        ' AddModuleDef has already inserted the row, so these
                                        ' copied values reach the database only through the final
                                        ' Save.
                                        mdData.Name = p.Tables(0).Rows(l)("FriendlyName")
                                        mdData.Description = p.Tables(0).Rows(l)("Description")
                                        mdData.DesktopSrc = p.Tables(0).Rows(l)("DesktopSrc")
                                        mdData.EditSrc = p.Tables(0).Rows(l)("EditSrc")
                                        mdData.FromField = p.Tables(0).Rows(l)("FromField")
                                        mdData.IDField = p.Tables(0).Rows(l)("IDField")
                                        ' Setting MasterDefID is what lets MasterDefExist pair
                                        ' this item with the same master row on the next Sync.
                                        mdData.MasterDefID = p.Tables(0).Rows(l)("IDModuleDef")
                                        mdData.MobileSrc = p.Tables(0).Rows(l)("MobileSrc")
                                        mdData.OrderBy = p.Tables(0).Rows(l)("OrderBy")
                                        mdData.PortalField = p.Tables(0).Rows(l)("PortalField")
                                        mdData.TitleField = p.Tables(0).Rows(l)("TitleField")
                                        mdData.WhereField = p.Tables(0).Rows(l)("WhereField")
                                        mdData.ConfigTablesID = p.Tables(0).Rows(l)("ConfigTablesID")
                                        mdData.RequirePack = p.Tables(0).Rows(l)("RequirePack")
                                    End If
                                End If
                            Catch ex As Exception
                                ' A bad row is reported and skipped, so one row cannot stop the
                                ' rest of the pass.
                                ExceptionManager.Publish(ex)
                                RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load table list", ex.Message & ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)))
                            End Try
                            ' Raised for each row whether it succeeded or failed; with 4 rows it
                            ' reports 0..3 of 3.
                            RaiseEvent ProgressEvent(Me, ProgressDescription, l, p.Tables(0).Rows.Count - 1)
                        Next
                    End If
                    p = Nothing

                Catch ex As Exception
                    ' Returning here skips DeleteMarks and Save, so a failed query deletes nothing
                    ' and every item keeps its mark.
                    ExceptionManager.Publish(ex)
                    RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load table list", ex.Message & ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)))
                    Err.Clear()
                    Return False
                Finally
                End Try
            End With

            ' Removes local definitions with no master row: with local items tied to masters 10,
            ' 11 and 12 and master rows 10 and 12 only, the item for 11 is deleted.
            If Not DeleteMarks() Then
                RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("DeleteMarks", EventArgType.Message, EventLogEntryType.Error, "Unable to remove all marked items"))
                Return False
            End If

            ' Persists both the updates and the fields copied into new items; Sync's result is
            ' Save's result.
            Return Save()
        End Function

        '------------------------------------------------------------------------------------------
        Friend Function Load(ByVal aConfigID As Integer, ByVal aPortalID As Integer, Optional ByVal FillObject As Boolean = False, Optional ByVal ProgressDescription As String = "") As Boolean
            ' Loop counter reused by the ProgressEvent call below.
            Dim l As Integer
            Dim mdData As ModuleDef

            If _ConnectionString.Length = 0 Then
                RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set"))
                Return False
            End If

            ' Runs on every Load, including the shallow one below that returns right after storing
            ' the IDs.
            ResetCollection()
            _ID = aConfigID
            _PortalID = aPortalID
            _DeepLoad = FillObject

            ' The shallow path returns True without adding any items; DeepLoad stays False, so
            ' Sync will load again.
            If Not FillObject Then Return True

            With New beldaVan.Data.ModulesDB(_ConnectionString)
                Try
                    Dim p As DataSet = .GetModuleDefByConfigDS(aConfigID, True)

                    If p.Tables(0).Rows.Count > 0 Then
                        For l = 0 To p.Tables(0).Rows.Count - 1
                            ' A new ModuleDef per row, so a failed row leaves no partly filled
                            ' object in the list.
                            mdData = New ModuleDef(_ConnectionString)
                            Try
                                ' Only error and verbose events are relayed for loaded items;
                                ' ProgressEvent is not attached here, unlike in AddModuleDef.
                                AddHandler mdData.ModuleDefError, AddressOf SendModuleDefListError
                                AddHandler mdData.VerboseEvent, AddressOf SendModuleDefListVerbose
                                ' Fills the object from the DataRow already fetched, instead of
                                ' querying once per definition.
                                If mdData.Load(p.Tables(0).Rows(l)) Then
                                    ' Keyed by mdGUID, the same key the Remove methods use.
                                    If Not Add(mdData, mdData.mdGUID) Then
                                        RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to add module definition: " & mdData.mdGUID))
                                        RemoveHandler mdData.ModuleDefError, AddressOf SendModuleDefListError
                                        RemoveHandler mdData.VerboseEvent, AddressOf SendModuleDefListVerbose
                                    End If
                                Else
                                    RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load module definition: " & p.Tables(0).Rows(l)("IDModuleDef")))
                                    RemoveHandler mdData.ModuleDefError, AddressOf SendModuleDefListError
                                    RemoveHandler mdData.VerboseEvent, AddressOf SendModuleDefListVerbose
                                End If
                            Catch ex As Exception
                                ExceptionManager.Publish(ex)
                                RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load module definition list", ex.Message & ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)))
                                RemoveHandler mdData.ModuleDefError, AddressOf SendModuleDefListError
                                RemoveHandler mdData.VerboseEvent, AddressOf SendModuleDefListVerbose
                                Err.Clear()
                            End Try
                            ' Progress is reported for every row, including rows that failed to
                            ' load or add.
                            RaiseEvent ProgressEvent(Me, ProgressDescription, l, p.Tables(0).Rows.Count - 1)
                        Next
                    End If
                    p = Nothing
                    ' True means the query ran; rows that failed are reported only through
                    ' ModuleDefListError, so callers must watch that event to see a partial load.
                    Return True
                Catch ex As Exception
                    ' A failure of the query itself lands here and the function returns the
                    ' default False, with the list already reset.
                    ExceptionManager.Publish(ex)
                    RaiseEvent ModuleDefListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load table list", ex.Message & ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)))
                    Err.Clear()
                Finally
                End Try
            End With
        End Function

        ''' <summary>
        ''' Integer indexer: EnumValue is looked up in the base collection's _Value map, and the
        ''' value found is the key into _Items. A missing key or any exception gives Nothing instead
        ''' of an error.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Default ReadOnly Property ModuleDefs(ByVal EnumValue As Integer) As ModuleDef
            Get
                Try
                    If _Value.ContainsKey(EnumValue) Then
                        Return CType(_Items.Item(_Value.Item(EnumValue)), ModuleDef)
                    Else
                        Return Nothing
                    End If
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Returns a fixed label followed by the current item count, for display and debugging.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return "beldaVan ModuleDef Collection - ModuleDef Count:" & CStr(Me.Count)
        End Function
    End Class
End Namespace
