' Keeps the tables of one configuration as a keyed collection and mirrors changes to the
' configuration store through ConfigDB. Load and Reload clear the collection and rebuild it from
' the rows for the current configuration ID. AddTable inserts a row first, reloads the table from
' it and only then adds it keyed by name, while RemoveTable and DeleteTable delete the row before
' removing the entry. SaveTable and SyncTable update the row if it still exists or insert it
' otherwise. Each database method refuses to run while the shared connection string is empty.
Imports beldaVan.Core
Imports beldaVan.Data
Namespace Configuration
    Public Class TableList
        Inherits SysBaseCollection

        Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)
        Public Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
        Public Event TableListError(ByVal sender As Object, ByVal e As IEventable)

        ''' <summary>
        ''' Configuration ID passed as the owning key to every insert and update. It is set by
        ''' ConfigID, Load and Reload.
        ''' </summary>
        Private _ID As Integer

        ''' <summary>
        ''' AddTable attaches these helpers to each table it adds, so that table's notifications
        ''' surface through this collection's events with the table as sender.
        ''' </summary>
        Private Sub SendTableListVerbose(ByVal sender As Object, ByRef e As IEventable)
            RaiseEvent VerboseEvent(sender, e)
        End Sub

        Private Sub SendTableListError(ByVal sender As Object, ByVal e As IEventable)
            RaiseEvent TableListError(sender, e)
        End Sub

        Private Sub SendProgress(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
            RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
        End Sub

        ''' <summary>
        ''' Stores the connection string that each database method checks before using ConfigDB. _ID
        ''' stays 0 until ConfigID, Load or Reload sets it.
        ''' </summary>
        Public Sub New(ByVal aConnection As String)
            _ConnectionString = aConnection
        End Sub

        ''' <summary>
        ''' Owning configuration. Reload reads its ID, so it must be set before Reload is called.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Parent As Configuration
        <System.ComponentModel.Browsable(False)> _
        Public Property ConfigID() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal Value As Integer)
                _ID = Value
            End Set
        End Property

        Private _CanEdit As Boolean
        <System.ComponentModel.Browsable(False)> _
        Friend Property CanEdit() As Boolean
            Get
                Return _CanEdit
            End Get
            Set(ByVal Value As Boolean)
                _CanEdit = Value
            End Set
        End Property

        Private _ConnectionString As String
        <System.ComponentModel.Browsable(False)> _
        Public Property ConnectionString() As String
            Get
                Return _ConnectionString
            End Get
            Set(ByVal Value As String)
                _ConnectionString = Value
            End Set
        End Property

        ''' <summary>
        ''' Saves each table in turn through SaveTable and keeps going after a failure, so one bad
        ''' table does not stop the rest. The result is True only when all succeed, and an empty
        ''' collection returns True. A table whose ID is still 0 can never be found by ID, so it
        ''' makes the result False and raises a not-found error.
        ''' </summary>
        Public Function Save() As Boolean
            Save = True
            Dim aTable As Table
            For Each aTable In Me
                If Not SaveTable(aTable.ID) Then
                    Save = False
                End If
            Next
        End Function

        ''' <summary>
        ''' Deletes the table's configuration row before taking the entry out of the collection, and
        ''' returns what Remove reports. When no table matches, including when id is 0, an error
        ''' event is raised and the function falls through to its default False.
        ''' </summary>
        Public Function RemoveTable(ByVal id As Integer) As Boolean
            If _ConnectionString.Length = 0 Then
                RaiseEvent TableListError(Me, New DbaseEventArgs("RemoveTable", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If
            Dim aTable As Table
            If TableExist(id, aTable) Then
                Dim ConfigDB As New ConfigDB(_ConnectionString)
                Call ConfigDB.DeleteConfigTables(aTable.ID)

                Return Remove(aTable.Name)
            Else
                RaiseEvent TableListError(Me, New DbaseEventArgs("RemoveTable", EventArgType.Message, EventLogEntryType.Error, "Table does not exist", ""))
            End If
        End Function

        ''' <summary>
        ''' Same as the ID overload but matched by name; an empty name never matches.
        ''' </summary>
        Public Function RemoveTable(ByVal Name As String) As Boolean
            If _ConnectionString.Length = 0 Then
                RaiseEvent TableListError(Me, New DbaseEventArgs("RemoveTable", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If
            Dim aTable As Table
            If TableExist(Name, aTable) Then
                Dim ConfigDB As New ConfigDB(_ConnectionString)
                Call ConfigDB.DeleteConfigTables(aTable.ID)

                Return Remove(aTable.Name)
            Else
                RaiseEvent TableListError(Me, New DbaseEventArgs("RemoveTable", EventArgType.Message, EventLogEntryType.Error, "Field does not exist", ""))
            End If
        End Function

        ''' <summary>
        ''' Creates a new table under this configuration with default settings and stores it before
        ''' it joins the collection. A name already present returns False without raising any event.
        ''' </summary>
        Public Function AddTable(ByVal Name As String) As Boolean
            If _ConnectionString.Length = 0 Then
                RaiseEvent TableListError(Me, New DbaseEventArgs("AddTable", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If
            If Not TableExist(Name) Then
                Dim ConfigDB As New ConfigDB(_ConnectionString)
                Dim aTable As New Table(_ConnectionString)
                Try
                    ' Handlers are attached before any database work, so errors raised by Load
                    ' below already reach this collection's listeners.
                    AddHandler aTable.TableError, AddressOf SendTableListError
                    AddHandler aTable.VerboseEvent, AddressOf SendTableListVerbose
                    AddHandler aTable.ProgressEvent, AddressOf SendProgress
                    aTable.Name = Name
                    aTable.Title = Name
                    aTable.textImage = True
                    aTable.fileGroup = "[Primary]"
                    ' The name is passed for both title and name, and release is fixed at 1. The
                    ' ID the store returns becomes the table's ID, and Load then refills the
                    ' object from that new row.
                    aTable.ID = ConfigDB.AddConfigTables(_ID, aTable.Name, aTable.Name, aTable.Translated, aTable.Logging, 1, aTable.Version, aTable.Description, aTable.textImage, aTable.fileGroup, aTable.Clone)
                    aTable.Load(aTable.ID)

                    If Not Add(aTable, aTable.Name) Then
                        RaiseEvent TableListError(Me, New DbaseEventArgs("AddTable", EventArgType.Message, EventLogEntryType.Error, "Unable to add table", ""))
                        ' Handlers are detached on failure, so a table that never joined the
                        ' collection no longer forwards events here.
                        RemoveHandler aTable.TableError, AddressOf SendTableListError
                        RemoveHandler aTable.VerboseEvent, AddressOf SendTableListVerbose
                        RemoveHandler aTable.ProgressEvent, AddressOf SendProgress
                    Else
                        Return True
                    End If
                Catch exp As Exception
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(exp)
                    RaiseEvent TableListError(Me, New DbaseEventArgs("AddTable", EventArgType.Message, EventLogEntryType.Error, "Unable to load table list", exp.Message & exp.StackTrace & vbCrLf & Beldavan.Core.Support.Utilities.ReturnInnerException(exp.InnerException)))
                    RemoveHandler aTable.TableError, AddressOf SendTableListError
                    RemoveHandler aTable.VerboseEvent, AddressOf SendTableListVerbose
                    RemoveHandler aTable.ProgressEvent, AddressOf SendProgress
                    Err.Clear()
                End Try
            End If
        End Function

        ''' <summary>
        ''' Stores a caller-built table and adds it. The existence check is by ID, so a new table
        ''' with ID 0 always passes it. As in the name overload, the title column receives the
        ''' table's Name rather than its Title.
        ''' </summary>
        Public Function AddTable(ByRef aTable As Table) As Boolean
            If _ConnectionString.Length = 0 Then
                RaiseEvent TableListError(Me, New DbaseEventArgs("AddTable", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If
            If Not TableExist(aTable.ID) Then
                Dim ConfigDB As New ConfigDB(_ConnectionString)
                Try
                    AddHandler aTable.TableError, AddressOf SendTableListError
                    AddHandler aTable.VerboseEvent, AddressOf SendTableListVerbose
                    AddHandler aTable.ProgressEvent, AddressOf SendProgress

                    aTable.ID = ConfigDB.AddConfigTables(_ID, aTable.Name, aTable.Name, aTable.Translated, aTable.Logging, 1, aTable.Version, aTable.Description, aTable.textImage, aTable.fileGroup, aTable.Clone)
                    aTable.Load(aTable.ID)

                    ' If Add rejects the table, the row just inserted is deleted again, so the
                    ' store does not keep a table the collection lacks.
                    If Not Add(aTable, aTable.Name) Then
                        RaiseEvent TableListError(Me, New DbaseEventArgs("AddTable", EventArgType.Message, EventLogEntryType.Error, "Unable to add table", ""))
                        Call ConfigDB.DeleteConfigTables(aTable.ID)
                        RemoveHandler aTable.TableError, AddressOf SendTableListError
                        RemoveHandler aTable.VerboseEvent, AddressOf SendTableListVerbose
                        RemoveHandler aTable.ProgressEvent, AddressOf SendProgress
                    Else
                        Return True
                    End If
                Catch exp As Exception
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(exp)
                    RaiseEvent TableListError(Me, New DbaseEventArgs("AddTable", EventArgType.Message, EventLogEntryType.Error, "Unable to load table list", exp.Message & exp.StackTrace & vbCrLf & Beldavan.Core.Support.Utilities.ReturnInnerException(exp.InnerException)))
                    RemoveHandler aTable.TableError, AddressOf SendTableListError
                    RemoveHandler aTable.VerboseEvent, AddressOf SendTableListVerbose
                    RemoveHandler aTable.ProgressEvent, AddressOf SendProgress
                    Err.Clear()
                End Try
            End If
        End Function

        ''' <summary>
        ''' Linear search by ID that also hands back the match through retTable. An ID of 0 never
        ''' matches; on a miss retTable is cleared and the default False is returned.
        ''' </summary>
        Public Function TableExist(ByVal ID As Integer, Optional ByRef retTable As Table = Nothing) As Boolean
            Dim aTable As Table
            For Each aTable In Me
                If aTable.ID = ID And ID <> 0 Then
                    retTable = aTable
                    Return True
                End If
            Next
            retTable = Nothing
        End Function

        ''' <summary>
        ''' Name-based twin of the ID search. An empty Name never matches; on a miss retTable is
        ''' cleared and False is returned.
        ''' </summary>
        Public Function TableExist(ByVal Name As String, Optional ByRef retTable As Table = Nothing) As Boolean
            Dim aTable As Table
            For Each aTable In Me
                If aTable.Name = Name And Name.Length <> 0 Then
                    retTable = aTable
                    Return True
                End If
            Next
            retTable = Nothing
        End Function

        ''' <summary>
        ''' Writes the table's current settings to its row without saving its fields. The existing
        ''' row is read first only to carry its Release value forward, because the table object does
        ''' not supply one. When the row is gone, a fresh one is inserted with release 1 and the
        ''' table takes the new ID.
        ''' </summary>
        Public Function SyncTable(ByVal ID As Integer) As Boolean
            Dim aTable As Table
            If _ConnectionString.Length = 0 Then
                RaiseEvent TableListError(Me, New DbaseEventArgs("SyncTable", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If
            If TableExist(ID, aTable) Then
                Dim ConfigDB As New ConfigDB(_ConnectionString)
                Dim srTables As SqlClient.SqlDataReader = ConfigDB.GetSingleConfigTables(aTable.ID)
                Try
                If srTables.Read Then
                    Call ConfigDB.UpdateConfigTables(aTable.ID, _ID, aTable.Title, aTable.Name, aTable.Translated, aTable.Logging, srTables.Item("Release"), aTable.Version, aTable.Description, aTable.textImage, aTable.fileGroup, aTable.Clone)
                Else
                    aTable.ID = ConfigDB.AddConfigTables(_ID, aTable.Title, aTable.Name, aTable.Translated, aTable.Logging, 1, aTable.Version, aTable.Description, aTable.textImage, aTable.fileGroup, aTable.Clone)
                End If
                Finally
                    ' Closed in Finally whether the update or insert succeeds or throws.
                    If Not srTables Is Nothing Then srTables.Close()
                End Try

                Return True
            Else
                RaiseEvent TableListError(Me, New DbaseEventArgs("SaveTable", EventArgType.Message, EventLogEntryType.Error, "Field does not exist", ""))
            End If
        End Function

        ''' <summary>
        ''' Behaves like RemoveTable by ID: the configuration row is deleted first, then the entry
        ''' is removed by name. A miss raises an error and yields False.
        ''' </summary>
        Public Function DeleteTable(ByVal ID As Integer) As Boolean
            Dim aTable As Table
            If _ConnectionString.Length = 0 Then
                RaiseEvent TableListError(Me, New DbaseEventArgs("DeleteTable", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If
            If TableExist(ID, aTable) Then
                Dim ConfigDB As New ConfigDB(_ConnectionString)
                Call ConfigDB.DeleteConfigTables(aTable.ID)

                Return Remove(aTable.Name)
            Else
                RaiseEvent TableListError(Me, New DbaseEventArgs("SaveTable", EventArgType.Message, EventLogEntryType.Error, "Field does not exist", ""))
            End If
        End Function

        Public Function DeleteTable(ByVal Name As String) As Boolean
            Dim aTable As Table
            If _ConnectionString.Length = 0 Then
                RaiseEvent TableListError(Me, New DbaseEventArgs("DeleteTable", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If
            If TableExist(Name, aTable) Then
                Dim ConfigDB As New ConfigDB(_ConnectionString)
                Call ConfigDB.DeleteConfigTables(aTable.ID)

                Return Remove(aTable.Name)
            Else
                RaiseEvent TableListError(Me, New DbaseEventArgs("SaveTable", EventArgType.Message, EventLogEntryType.Error, "Field does not exist", ""))
            End If
        End Function

        ''' <summary>
        ''' Performs the same update-or-insert as SyncTable and then saves the table's fields, so
        ''' the result is whatever SaveFields returns once the row is written. For example, a table
        ''' whose row was deleted elsewhere gets a new row with release 1 and a new ID before its
        ''' fields are saved.
        ''' </summary>
        Public Function SaveTable(ByVal ID As Integer) As Boolean
            Dim aTable As Table
            If _ConnectionString.Length = 0 Then
                RaiseEvent TableListError(Me, New DbaseEventArgs("SaveTable", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If
            If TableExist(ID, aTable) Then
                Dim ConfigDB As New ConfigDB(_ConnectionString)
                Dim srTables As SqlClient.SqlDataReader = ConfigDB.GetSingleConfigTables(aTable.ID)
                Try
                If srTables.Read Then
                    Call ConfigDB.UpdateConfigTables(aTable.ID, _ID, aTable.Title, aTable.Name, aTable.Translated, aTable.Logging, srTables.Item("Release"), aTable.Version, aTable.Description, aTable.textImage, aTable.fileGroup, aTable.Clone)
                Else
                    aTable.ID = ConfigDB.AddConfigTables(_ID, aTable.Title, aTable.Name, aTable.Translated, aTable.Logging, 1, aTable.Version, aTable.Description, aTable.textImage, aTable.fileGroup, aTable.Clone)
                End If
                Finally
                    If Not srTables Is Nothing Then srTables.Close()
                End Try

                Return aTable.SaveFields
            Else
                RaiseEvent TableListError(Me, New DbaseEventArgs("SaveTable", EventArgType.Message, EventLogEntryType.Error, "Field does not exist", ""))
            End If
        End Function

        ''' <summary>
        ''' Picks up the parent's current configuration ID and rebuilds the collection from the
        ''' store. The description is passed through to the progress events.
        ''' </summary>
        Public Function Reload(Optional ByVal ProgressDescription As String = "") As Boolean
            If _ID <> Parent.ID Then
                _ID = Parent.ID
            End If
            Reload = Load(_ID, True, ProgressDescription)
        End Function

        ''' <summary>
        ''' Clears the collection and binds it to ConfigID before checking FillObject, so the
        ''' default call leaves an empty list tied to that configuration. With FillObject, each row
        ''' becomes a Table loaded from the DataRow. A row that fails to load or to be added raises
        ''' an error event, but the loop continues.
        ''' </summary>
        Friend Function Load(ByVal ConfigID As Integer, Optional ByVal FillObject As Boolean = False, Optional ByVal ProgressDescription As String = "") As Boolean
            If _ConnectionString.Length = 0 Then
                RaiseEvent TableListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If
            Me.ResetCollection()
            _ID = ConfigID
            If Not FillObject Then
                Return True
            End If
            Try
                Dim aTable As Table
                Dim ConfigDB As New ConfigDB(_ConnectionString)
                Dim dsTables As System.Data.DataSet = ConfigDB.GetConfigTablesDS(ConfigID)

                If dsTables.Tables(0).Rows.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To dsTables.Tables(0).Rows.Count - 1
                        aTable = New Table(_ConnectionString)
                        ' Tables built here are added without the event forwarding that AddTable
                        ' attaches.
                        If aTable.Load(dsTables.Tables(0).Rows(i), False) Then
                            If Not Add(aTable, aTable.Name) Then
                                RaiseEvent TableListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to add table", ""))
                            End If
                        Else
                            RaiseEvent TableListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load table", ""))
                        End If
                        ' Record counts from 0 and Total is the last index. With three rows the
                        ' events carry (0,2), (1,2) and (2,2), so the final one has Record equal
                        ' to Total.
                        RaiseEvent ProgressEvent(Me, ProgressDescription, i, dsTables.Tables(0).Rows.Count - 1)
                    Next
                End If
                dsTables = Nothing
                Return True
            Catch exp As Exception
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(exp)
                RaiseEvent TableListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load table list", exp.Message & exp.StackTrace & vbCrLf & Beldavan.Core.Support.Utilities.ReturnInnerException(exp.InnerException)))
                Err.Clear()
            End Try
        End Function

        ''' <summary>
        ''' Looks up by name: _Value maps the key to a position in _Items. A missing key or any
        ''' lookup exception yields Nothing rather than throwing.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Default Public ReadOnly Property Table(ByVal EnumValue As String) As Table
            Get
                Try
                    If _Value.ContainsKey(EnumValue) Then
                        Table = _Items(_Value(EnumValue))
                    Else
                        Table = Nothing
                    End If
                Catch ex As Exception
                    Table = Nothing
                End Try
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return "beldaVan Table Collection - Table Count:" & Me.Count
        End Function

    End Class
End Namespace
