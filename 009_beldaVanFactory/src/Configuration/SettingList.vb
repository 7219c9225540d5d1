' Keeps an in-memory collection of Setting objects that belong to one configuration ID and mirrors
' it to the database through ConfigDB. Load empties the collection and, only when asked to fill
' it, builds one Setting per database row. Each Setting's error and verbose events are wired to
' this list's own events. Sync brings the list in line with a master configuration: it marks every
' item, unmarks or adds one for each master row by name, deletes whatever is still marked, then
' saves the rest. Save, Load, AddSetting and RemoveSetting need a non-empty connection string, and
' most failures are reported through SettingListError rather than thrown.
Imports beldaVan.Data
Imports beldaVan.Core.Support
Imports beldaVan.Core.Controls
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Configuration
    Public Class SettingList
        Inherits SysBaseCollection
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)
        Public Event SettingListError(ByVal sender As Object, ByVal e As IEventable)
        Public Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
        ''' <summary>
        ''' Configuration ID set by Load and written as the owning configuration on every row that
        ''' Save and AddSetting insert or update.
        ''' </summary>
        Private _ID As Integer
        ''' <summary>
        ''' AddSetting and Sync read Parent.PortalID without checking it, so this must be assigned
        ''' before either one adds a setting.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Public Parent As Configuration
        ''' <summary>
        ''' Records whether the last Load filled the collection. Sync reloads when it is False, and
        ''' Reload passes it back to Load.
        ''' </summary>
        Private _DeepLoad As Boolean
        Private _CanEdit As Boolean
        Private _ConnectionString As String

        ''' <summary>
        ''' Attached to each child Setting's events by Load and AddSetting, so listeners on the list
        ''' receive child messages with the child still as sender.
        ''' </summary>
        Private Sub SendSettingListVerbose(ByVal sender As Object, ByRef e As IEventable)
            RaiseEvent VerboseEvent(sender, e)
        End Sub
        Private Sub SendSettingListError(ByVal sender As Object, ByVal e As IEventable)
            RaiseEvent SettingListError(sender, e)
        End Sub
        Private Sub SendProgress(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
            RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
        End Sub

        ''' <summary>
        ''' The connection string is only stored here. An empty value makes Save, Load, AddSetting
        ''' and RemoveSetting raise SettingListError and return False.
        ''' </summary>
        Public Sub New(ByVal aConnection As String)
            MyBase.New()
            _ConnectionString = aConnection
        End Sub
        <System.ComponentModel.Browsable(False)> Public Property ConfigID() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal Value As Integer)
                _ID = Value
            End Set
        End Property
        <System.ComponentModel.Browsable(False)> Friend Property DeepLoad() As Boolean
            Get
                Return _DeepLoad
            End Get
            Set(ByVal Value As Boolean)
                _DeepLoad = Value
            End Set
        End Property
        <System.ComponentModel.Browsable(False)> Friend Property CanEdit() As Boolean
            Get
                Return _CanEdit
            End Get
            Set(ByVal Value As Boolean)
                _CanEdit = Value
            End Set
        End Property
        <System.ComponentModel.Browsable(False)> Public Property ConnectionString() As String
            Get
                Return _ConnectionString
            End Get
            Set(ByVal Value As String)
                _ConnectionString = Value
            End Set
        End Property

        ''' <summary>
        ''' Writes every item back to the database. A row found by the item's ID is updated;
        ''' otherwise a new row is inserted and its returned ID is stored on the item. The loop
        ''' continues past failures, and the result is False if any update fails or any insert
        ''' returns an ID of zero or less.
        ''' </summary>
        Public Function Save() As Boolean
            Dim aSetting As Setting
            Dim vb As New ConfigDB(_ConnectionString)
            Dim vSuccess As Boolean = True
            Dim dr As SqlClient.SqlDataReader

            ' Returns before any reader is opened, so an empty connection string leaves the
            ' database untouched.
            If _ConnectionString.Length = 0 Then
                RaiseEvent SettingListError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If

            For Each aSetting In Me
                ' A setting whose ID has no stored row, such as one never saved, takes the insert
                ' branch below.
                dr = vb.GetSingleConfigSettings(aSetting.ID)
                Try
                If dr.Read Then
                    ' The update passes Title and Name separately, whereas AddSetting's insert
                    ' passes Name for both.
                    If Not vb.UpdateConfigSettings(aSetting.ID, _ID, aSetting.Title, aSetting.Name, aSetting.Description, aSetting.CTypes, aSetting.aValue, aSetting.Release, aSetting.Required, aSetting.IsNew, aSetting.SectionID, aSetting.SectionType, aSetting.SectionPortalID) Then vSuccess = False
                Else
                    aSetting.ID = vb.AddConfigSettings(_ID, aSetting.Title, aSetting.Name, aSetting.Description, aSetting.CTypes, aSetting.aValue, aSetting.Release, aSetting.Required, aSetting.IsNew, aSetting.SectionID, aSetting.SectionType, aSetting.SectionPortalID)
                    If aSetting.ID <= 0 Then vSuccess = False
                End If
                Finally
                ' Closes this item's reader before the next item is read, even when an update or
                ' insert throws. Such an exception is not caught here and ends the loop.
                If Not dr Is Nothing Then dr.Close()
                dr = Nothing
                End Try
            Next
            Return vSuccess
        End Function
        ''' <summary>
        ''' Flags every item as a deletion candidate for Sync, which clears the flag on items it
        ''' finds in the master. It always returns True.
        ''' </summary>
        Public Function MarkItems() As Boolean
            Dim aSetting As Setting

            For Each aSetting In Me
                aSetting.Mark = True
            Next
            aSetting = Nothing
            Return True
        End Function
        ''' <summary>
        ''' Removes each marked item through RemoveSetting, which deletes the database row and drops
        ''' the item from the collection by name. Failures only raise SettingListError, and the
        ''' function still returns True.
        ''' </summary>
        Public Function DeleteMarks() As Boolean
            Dim aSetting As Setting

            For Each aSetting In Me
                If aSetting.Mark Then
                    If Not RemoveSetting(aSetting.ID) Then
                        RaiseEvent SettingListError(Me, New DbaseEventArgs("DeleteMarks", EventArgType.Message, EventLogEntryType.Error, "Failed to remove the setting from the system", ""))
                    End If
                End If
            Next
            aSetting = Nothing
            Return True
        End Function
        ''' <summary>
        ''' Linear search by ID that returns the first match. An ID of 0 never matches, so unsaved
        ''' settings are not found this way. On a miss, the result is False and retSetting is set to
        ''' Nothing.
        ''' </summary>
        Public Function SettingExist(ByVal ID As Integer, Optional ByRef retSetting As Setting = Nothing) As Boolean
            Dim aSetting As Setting
            For Each aSetting In Me
                If aSetting.ID = ID And ID <> 0 Then
                    retSetting = aSetting
                    Return True
                End If
            Next
            retSetting = Nothing
        End Function
        ''' <summary>
        ''' Linear search by exact Name that returns the first match. Because retSetting is ByRef, a
        ''' caller's variable is overwritten with Nothing when no name matches.
        ''' </summary>
        Public Function SettingExist(ByVal Name As String, Optional ByRef retSetting As Setting = Nothing) As Boolean
            Dim aSetting As Setting
            For Each aSetting In Me
                If aSetting.Name = Name Then
                    retSetting = aSetting
                    Return True
                End If
            Next
            retSetting = Nothing
        End Function
        ''' <summary>
        ''' When the ID is found in the collection, deletes its row and removes it from the
        ''' collection by its name key. Otherwise it still issues a delete for the given ID and
        ''' raises "Setting does not exist". Both paths return True, and the result of
        ''' DeleteConfigSettings is not checked; only a missing connection string gives False.
        ''' </summary>
        Public Function RemoveSetting(ByVal id As Integer) As Boolean
            Dim vb As beldaVan.Data.ConfigDB
            Dim ConfSetting As Setting

            If _ConnectionString.Length = 0 Then
                RaiseEvent SettingListError(Me, New DbaseEventArgs("RemoveSetting", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            Else
                vb = New beldaVan.Data.ConfigDB(_ConnectionString)
                If SettingExist(id, ConfSetting) Then
                    vb.DeleteConfigSettings(ConfSetting.ID)
                    Remove(ConfSetting.Name)
                Else
                    vb.DeleteConfigSettings(id)
                    RaiseEvent SettingListError(Me, New DbaseEventArgs("RemoveSetting", EventArgType.Message, EventLogEntryType.Error, "Setting does not exist", ""))
                End If
                Return True
            End If
        End Function
        ''' <summary>
        ''' Adds a new setting under a name that is not already in the list. An existing name makes
        ''' it return False without raising any event. If aSetting is Nothing, a new Setting is
        ''' created, and because the parameter is ByRef the caller receives it. The function returns
        ''' True only after the insert, the reload from the database and the collection Add all
        ''' succeed; every other path falls through to False.
        ''' </summary>
        Public Function AddSetting(ByVal Name As String, ByRef aSetting As Setting) As Boolean
            Dim vb As beldaVan.Data.ConfigDB

            If _ConnectionString.Length = 0 Then
                RaiseEvent SettingListError(Me, New DbaseEventArgs("AddSetting", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            Else
                If Not SettingExist(Name) Then
                    vb = New beldaVan.Data.ConfigDB(_ConnectionString)
                    ' Handlers are attached before any database work, so each failure branch below
                    ' detaches them again to leave the object unwired.
                    If aSetting Is Nothing Then aSetting = New Setting(_ConnectionString)
                    Try
                        AddHandler aSetting.SettingError, AddressOf SendSettingListError
                        AddHandler aSetting.VerboseEvent, AddressOf SendSettingListVerbose
                        aSetting.CanEdit = True
                        aSetting.Name = Name
                        ' Release starts at -1 here; when Sync adds a setting it later replaces
                        ' this with the master row's value.
                        aSetting.Release = -1
                        aSetting.ConfigID = _ID
                        aSetting.PortalID = Parent.PortalID
                        ' The row is written before the object is loaded, so if the Load or Add
                        ' below fails, the row stays stored under the returned ID.
                        aSetting.ID = vb.AddConfigSettings(_ID, aSetting.Name, aSetting.Name, aSetting.Description, aSetting.CTypes, aSetting.aValue, aSetting.Release, aSetting.Required, aSetting.IsNew, aSetting.SectionID, aSetting.SectionType, aSetting.SectionPortalID)

                        ' Reads the freshly inserted row back into the object by the ID just
                        ' returned, then adds it keyed by its name.
                        If aSetting.Load(aSetting.ID) Then
                            If Not Me.Add(aSetting, aSetting.Name) Then
                                RaiseEvent SettingListError(Me, New DbaseEventArgs("AddSetting", EventArgType.Message, EventLogEntryType.Error, "Unable to add setting", aSetting.Name))
                                RemoveHandler aSetting.SettingError, AddressOf SendSettingListError
                                RemoveHandler aSetting.VerboseEvent, AddressOf SendSettingListVerbose
                            Else
                                Return True
                            End If
                        Else
                            RaiseEvent SettingListError(Me, New DbaseEventArgs("AddSetting", EventArgType.Message, EventLogEntryType.Error, "Unable to load setting", aSetting.Name))
                            RemoveHandler aSetting.SettingError, AddressOf SendSettingListError
                            RemoveHandler aSetting.VerboseEvent, AddressOf SendSettingListVerbose
                        End If
                    Catch ex As Exception
                        ExceptionManager.Publish(ex)
                        RaiseEvent SettingListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load table list", ex.Message & ex.StackTrace & ControlChars.NewLine & Utilities.ReturnInnerException(ex.InnerException)))
                        RemoveHandler aSetting.SettingError, AddressOf SendSettingListError
                        RemoveHandler aSetting.VerboseEvent, AddressOf SendSettingListVerbose
                    End Try
                End If
            End If
        End Function
        ''' <summary>
        ''' Makes this list match the settings of configuration MasterID, with rows matched by Name
        ''' rather than ID. Items found in the master are updated in place, missing ones are added,
        ''' and items absent from the master are deleted. The result is that of the final Save, and
        ''' it is False if the reload, marking, master query or deletion step fails.
        ''' </summary>
        Public Function Sync(ByVal MasterID As Integer) As Boolean
            Dim ds As DataSet
            Dim r As Integer
            Dim aSetting As Setting
            Dim vb As ConfigDB

            ' A deep reload also resets the collection, so marks and edits held from before are
            ' discarded when the list was not already filled.
            If Not _DeepLoad Then
                If Not Load(_ID, True) Then Return False
            End If
            If Not MarkItems() Then
                RaiseEvent SettingListError(Me, New DbaseEventArgs("MarkItems", EventArgType.Message, EventLogEntryType.Error, "Unable to mark items", ""))
                Return False
            End If

            vb = New ConfigDB(_ConnectionString)
            Try
                ' The master's rows come from the same query Load uses, just with MasterID in
                ' place of this list's ID.
                ds = vb.GetConfigSettingsDS(MasterID)
                If ds.Tables(0).Rows.Count > 0 Then
                    For r = 0 To ds.Tables(0).Rows.Count - 1
                        Try
                            aSetting = New Setting(_ConnectionString)
                            ' The fresh Setting is only a placeholder: on a match SettingExist
                            ' replaces it with the existing item, and on a miss it becomes
                            ' Nothing, so AddSetting below creates the new object itself.
                            If SettingExist(ds.Tables(0).Rows.Item(r)("Name"), aSetting) Then
                                aSetting.Mark = False
                                ' Clearing Mark keeps this item out of DeleteMarks. Settings with
                                ' a Release of 1 or less are also made editable.
                                If aSetting.Release <= 1 Then aSetting.CanEdit = True
                                If aSetting.CTypes <> ds.Tables(0).Rows.Item(r)("CType") Then
                                    aSetting.CTypes = CInt(ds.Tables(0).Rows.Item(r)("CType"))
                                    RaiseEvent VerboseEvent(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Information, "CType is different for " & ds.Tables(0).Rows.Item(r)("CType"), ""))
                                End If
                                If aSetting.Description <> ds.Tables(0).Rows.Item(r)("Description") Then
                                    aSetting.Description = CStr(ds.Tables(0).Rows.Item(r)("Description"))
                                    RaiseEvent VerboseEvent(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Information, "Description is different for " & ds.Tables(0).Rows.Item(r)("Description"), ""))
                                End If

                                If aSetting.Required <> ds.Tables(0).Rows.Item(r)("Required") Then
                                    aSetting.Required = CInt(ds.Tables(0).Rows.Item(r)("Required"))
                                    RaiseEvent VerboseEvent(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Information, "Required is different for " & ds.Tables(0).Rows.Item(r)("Required"), ""))
                                End If
                                If aSetting.Title <> ds.Tables(0).Rows.Item(r)("Title") Then
                                    aSetting.Title = CStr(ds.Tables(0).Rows.Item(r)("Title"))
                                    RaiseEvent VerboseEvent(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Information, "Title is different for " & ds.Tables(0).Rows.Item(r)("Title"), ""))
                                End If
                            Else
                                ' A new setting is inserted by AddSetting with its defaults. The
                                ' master values assigned afterwards reach the database only
                                ' through the Save at the end of Sync.
                                If Not AddSetting(ds.Tables(0).Rows.Item(r)("Name"), aSetting) Then
                                    RaiseEvent SettingListError(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Error, "Error adding new setting", ds.Tables(0).Rows.Item(r)("Name")))
                                Else
                                    aSetting.CanEdit = True
                                    aSetting.Description = ds.Tables(0).Rows.Item(r)("Description")
                                    aSetting.CTypes = CInt(ds.Tables(0).Rows.Item(r)("CType"))
                                    aSetting.IsNew = 1
                                    aSetting.PortalID = Parent.PortalID
                                    ' Math.Abs stores Required and Release as non-negative values;
                                    ' for example, a master Release of -2 is stored as 2.
                                    aSetting.Required = Math.Abs(CInt(ds.Tables(0).Rows.Item(r)("Required")))
                                    aSetting.Title = ds.Tables(0).Rows.Item(r)("Title")
                                    aSetting.Release = Math.Abs(CInt(ds.Tables(0).Rows.Item(r)("Release")))
                                End If
                            End If
                        Catch ex As Exception
                            ExceptionManager.Publish(ex)
                            RaiseEvent SettingListError(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Error, "Unable to load setting list", ex.Message & ex.StackTrace & ControlChars.NewLine & Utilities.ReturnInnerException(ex.InnerException)))
                        End Try
                        ' Raised for every row, including rows whose processing failed. Record
                        ' runs from 0 to Total, so five rows report 0/4 through 4/4.
                        RaiseEvent ProgressEvent(Me, "", r, ds.Tables(0).Rows.Count - 1)
                    Next
                End If
                ds = Nothing
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent SettingListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load setting list", ex.Message & ex.StackTrace & ControlChars.NewLine & Utilities.ReturnInnerException(ex.InnerException)))
                Err.Clear()
                Return False
            Finally
                vb = Nothing
            End Try
            ' Deletion waits until every master row has had its chance to unmark a matching item.
            If Not DeleteMarks() Then
                RaiseEvent SettingListError(Me, New DbaseEventArgs("DeleteMarks", EventArgType.Message, EventLogEntryType.Error, "Unable to remove all marked items", ""))
                Return False
            End If
            Return Save()
        End Function

        ''' <summary>
        ''' Repeats the last Load with the same ID and fill mode, so a list that was never filled
        ''' comes back empty.
        ''' </summary>
        Public Function Reload() As Boolean
            Return Load(_ID, _DeepLoad)
        End Function
        ''' <summary>
        ''' Always empties the collection and stores the ID and fill mode first. With FillObject
        ''' False it returns True without querying, leaving an empty list that later Sync calls will
        ''' fill. A filled load builds one Setting per row, reports and skips rows that fail, and
        ''' returns True unless the query itself fails.
        ''' </summary>
        Public Function Load(ByVal ConfigID As Integer, Optional ByVal FillObject As Boolean = False) As Boolean
            Dim ds As DataSet
            Dim r As Integer
            Dim aSetting As Setting

            If _ConnectionString.Length = 0 Then
                RaiseEvent SettingListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If

            ResetCollection()
            _ID = ConfigID
            _DeepLoad = FillObject

            If Not FillObject Then Return True
            Try
                Dim vb As New ConfigDB(_ConnectionString)

                ds = vb.GetConfigSettingsDS(ConfigID)
                If ds.Tables(0).Rows.Count > 0 Then
                    For r = 0 To ds.Tables(0).Rows.Count - 1
                        Try
                            aSetting = New Setting(_ConnectionString)
                            AddHandler aSetting.SettingError, AddressOf SendSettingListError
                            AddHandler aSetting.VerboseEvent, AddressOf SendSettingListVerbose
                            ' The setting is loaded directly from the DataRow, so no extra query
                            ' is made for each row.
                            If aSetting.Load(ds.Tables(0).Rows.Item(r)) Then
                                ' Items are keyed by Name. When Add refuses one, the setting is
                                ' dropped and its handlers are detached so it no longer forwards
                                ' events.
                                If Not Me.Add(aSetting, aSetting.Name) Then
                                    RaiseEvent SettingListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to add setting: " & aSetting.Name, ""))
                                    RemoveHandler aSetting.SettingError, AddressOf SendSettingListError
                                    RemoveHandler aSetting.VerboseEvent, AddressOf SendSettingListVerbose
                                End If
                            Else
                                RaiseEvent SettingListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load setting: " & ds.Tables(0).Rows(r)("IDConfigSettings"), ""))
                                RemoveHandler aSetting.SettingError, AddressOf SendSettingListError
                                RemoveHandler aSetting.VerboseEvent, AddressOf SendSettingListVerbose
                            End If
                        Catch ex As Exception
                            ExceptionManager.Publish(ex)
                            RaiseEvent SettingListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load setting list", ex.Message & ex.StackTrace & ControlChars.NewLine & Utilities.ReturnInnerException(ex.InnerException)))
                            RemoveHandler aSetting.SettingError, AddressOf SendSettingListError
                            RemoveHandler aSetting.VerboseEvent, AddressOf SendSettingListVerbose
                            ' The error is cleared and the loop moves on to the next row, so one
                            ' bad row does not abandon the whole load.
                            Err.Clear()
                        End Try
                        ' Reports progress per row in the same 0-to-Total form as Sync.
                        RaiseEvent ProgressEvent(Me, "", r, ds.Tables(0).Rows.Count - 1)
                    Next
                End If
                ds = Nothing
                Return True
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent SettingListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load setting list", ex.Message & ex.StackTrace & ControlChars.NewLine & Utilities.ReturnInnerException(ex.InnerException)))
                Err.Clear()
                ' Exit Function leaves the Boolean result at its default, so Load returns False
                ' after a query failure.
                Exit Function
            End Try

        End Function
        ''' <summary>
        ''' Looks up the integer in the base collection's _Value dictionary and uses the stored
        ''' entry to index _Items. A missing key or any exception gives Nothing rather than an
        ''' error.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Default ReadOnly Property Settings(ByVal EnumValue As Integer) As Setting
            Get
                Try
                    If _Value.ContainsKey(EnumValue) Then
                        Return CType(_Items(_Value(EnumValue)), Setting)
                    End If
                    Settings = Nothing
                Catch ex As Exception
                    Settings = Nothing
                End Try
            End Get
        End Property
        ''' <summary>
        ''' For a list of three items this gives "beldaVan Setting Collection - Setting Count:3".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return "beldaVan Setting Collection - Setting Count:" & Count
        End Function

    End Class
End Namespace
