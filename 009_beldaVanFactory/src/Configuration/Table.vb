' Holds one configuration table as a collection of Field objects and keeps it in step with the
' configuration database through Data.ConfigDB, with every database call using the connection
' string given to the constructor. Load fills the table's own values and then builds one Field per
' stored field row. AddField, SaveField and RemoveField change one field in the database and in
' the collection. Save writes the table row first, so that a new table has its ID, and then saves
' every field. Each Field's FieldError and VerboseEvent are forwarded through this table's own
' events while it belongs here, and all failures are reported through TableError rather than
' thrown.
Option Explicit On 

Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Support

Namespace Configuration

''' <summary>
''' A collection of Field items keyed by field name. Its own values live in the private backing
''' fields below, which the Load methods set directly and whose property setters only work while
''' CanEdit is True.
''' </summary>
Public Class Table
    Inherits SysBaseCollection

#Region " Events "
    ''' <summary>
    ''' The argument is passed ByRef, so a handler can replace the event argument object that
    ''' reaches the code that raised it.
    ''' </summary>
    Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)
    Public Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
    Public Event TableError(ByVal sender As Object, ByVal e As IEventable)

    ''' <summary>
    ''' These private senders are attached as handlers to each Field's events and re-raise them from
    ''' the table. They pass the original sender on, so a subscriber sees the Field, not the table,
    ''' as the sender of a forwarded event.
    ''' </summary>
    Private Sub SendTableVerbose(ByVal sender As Object, ByRef e As IEventable)
        RaiseEvent VerboseEvent(sender, e)
    End Sub

    Private Sub SendTableError(ByVal sender As Object, ByVal e As IEventable)
        RaiseEvent TableError(sender, e)
    End Sub

    Private Sub SendProgress(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
        RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
    End Sub
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Only stores the connection string. The methods that check it raise TableError and return
    ''' False while it is empty.
    ''' </summary>
    Public Sub New(ByVal aConnection As String)
        _ConnectionString = aConnection
    End Sub
#End Region

#Region " Properties "
    ''' <summary>
    ''' The table list that owns this table.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Parent As TableList

    ''' <summary>
    ''' Gate for every public property setter below: while it is False, assignments to ID, Name,
    ''' Title and the other properties are silently ignored. Load does not depend on it, because it
    ''' writes the backing fields directly.
    ''' </summary>
    Private _CanEdit As Boolean
    <System.ComponentModel.Browsable(False)> _
    Public Property CanEdit() As Boolean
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
    ''' Looks the integer up in the _Value map to get the key into _Items, then casts that item to
    ''' Field. An unknown value or any exception during the lookup or cast gives Nothing instead of
    ''' an error.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Default Public Overloads ReadOnly Property [Fields](ByVal EnumValue As Integer) As Field
        Get
            Try
                If _Value.ContainsKey(EnumValue) Then
                    Return CType(Me._Items(_Value(EnumValue)), Field)
                Else
                    Return Nothing
                End If


            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Shows the table by its name wherever it is turned into text, such as in lists and property
    ''' grids.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _Name
    End Function

    ''' <summary>
    ''' Returns True only after both the database row and the collection item are gone. When no
    ''' field has this ID, it raises TableError and falls through, returning False, the Boolean
    ''' default.
    ''' </summary>
    Public Function RemoveField(ByVal ID As Integer) As Boolean
        If _ConnectionString.Length = 0 Then
            RaiseEvent TableError(Me, New DbaseEventArgs("RemoveField", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
            Return False
        End If

        Dim Field As Field
        If Me.FieldExist(ID, Field) Then
            Dim ConfigDB As New Data.ConfigDB(_ConnectionString)
            ' The database row is deleted before the item leaves the collection. If the delete
            ' throws, the exception reaches the caller and the field stays in memory.
            ConfigDB.DeleteConfigFields(Field.ID)
            Remove(Field.Name)
            Return True
        Else
            RaiseEvent TableError(Me, New DbaseEventArgs("RemoveField", EventArgType.Message, EventLogEntryType.Error, "Field does not exist", ""))
        End If
    End Function

    ''' <summary>
    ''' Same steps as the ID overload, but it finds the field by name. An empty name never matches,
    ''' so it is always reported as missing.
    ''' </summary>
    Public Function RemoveField(ByVal Name As String) As Boolean
        If _ConnectionString.Length = 0 Then
            RaiseEvent TableError(Me, New DbaseEventArgs("RemoveField", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
            Return False
        End If

        Dim Field As Field
        If Me.FieldExist(Name, Field) Then
            Dim ConfigDB As New Data.ConfigDB(_ConnectionString)
            ConfigDB.DeleteConfigFields(Field.ID)
            Remove(Field.Name)
            Return True
        Else
            RaiseEvent TableError(Me, New DbaseEventArgs("RemoveField", EventArgType.Message, EventLogEntryType.Error, "Field does not exist", ""))
        End If
    End Function

    ''' <summary>
    ''' Creates a Field with default values except for its name, inserts it as a new row under this
    ''' table, and then reloads it from that row so the Field holds what the database stored,
    ''' including its new ID. Returns True only when the row is read back and the field is added to
    ''' the collection. Every other path returns False.
    ''' </summary>
    Public Function AddField(ByVal Name As String) As Boolean
        If _ConnectionString.Length = 0 Then
            RaiseEvent TableError(Me, New DbaseEventArgs("AddField", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
            Return False
        End If
        ' A name already in the collection makes the method do nothing and return False without
        ' raising any event.
        If Not Me.FieldExist(Name) Then
            Dim ConfigDB As New Data.ConfigDB(_ConnectionString)
            Dim Field As New Field
            Dim sr As SqlDataReader = Nothing
            Try

                'make sure the event gets passed on
                AddHandler Field.FieldError, AddressOf SendTableError
                AddHandler Field.VerboseEvent, AddressOf SendTableVerbose

                'save
                Field.Name = Name
                ' Parent is set before the insert, so the Field already points at this table while
                ' it is saved and loaded.
                Field.Parent = Me
                ' The row is inserted under this table's _ID with 1 as the Release argument.
                ' SaveField, by contrast, passes on the Release already stored for an existing
                ' row.
                Field.ID = ConfigDB.AddConfigFields( _
                                      _ID, _
                                      Field.Title, _
                                      Field.Name, _
                                      Field.OrdinalPosition, _
                                      Field.DataType, _
                                      Field.Size, _
                                      Field.Translated, _
                                      Field.Logging, _
                                      1, _
                                      Field.Version, _
                                      Field.Description, _
                                      Field.DefaultValue, _
                                      Field.CanBeNull, _
                                      Field.Identity, _
                                      Field.Seed, _
                                      Field.Increment, _
                                      Field.Collate, _
                                      Field.Primary, _
                                      Field.ConfigFieldsID, _
                                      Field.CloneType, _
                                      Field.PackType, _
                                      Field.ConfigStylesID, _
                                      Field.ManageType)

                '****************
                'Load


                sr = ConfigDB.GetSingleConfigFields(Field.ID)
                ' When the inserted row cannot be read back, the database row remains but the
                ' field is not added to the collection.
                If sr.Read Then
                    Field.Load(sr)

                    ' The collection key is the name loaded from the database, which may differ
                    ' from the name that was requested.
                    If Not Me.Add(Field, Field.Name) Then
                        RaiseEvent TableError(Me, New DbaseEventArgs("AddField", EventArgType.Message, EventLogEntryType.Error, "Unable to add field", ""))

                        'don't throw an error we want to load the rest of the records
                        RemoveHandler Field.FieldError, AddressOf SendTableError
                        RemoveHandler Field.VerboseEvent, AddressOf SendTableVerbose
                    Else
                        'all is good
                        sr.Close()
                        ' This is the only path that returns True. Every other path closes the
                        ' reader and returns False.
                        Return True
                    End If
                End If
                ' Reached when the row was not found or the add failed. The method then returns
                ' False.
                sr.Close()

            Catch Ex As Exception
                ' Any failure is published and reported through TableError, and its handlers are
                ' removed, so a Field that was not kept no longer forwards events through this
                ' table.
                ExceptionManager.Publish(Ex)
                RaiseEvent TableError(Me, New DbaseEventArgs("AddField", EventArgType.Message, EventLogEntryType.Error, "Unable to load table", Ex.Message & Ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(Ex.InnerException)))
                If Not sr Is Nothing Then sr.Close()
                'don't throw an error we want to load the rest of the records

                'an event was added to catch the error
                RemoveHandler Field.FieldError, AddressOf SendTableError
                RemoveHandler Field.VerboseEvent, AddressOf SendTableVerbose
            End Try
        End If
    End Function

    ''' <summary>
    ''' Same steps as the name overload, but it saves a Field built by the caller. That object, with
    ''' its ID replaced by the one the database assigns, is the instance that goes into the
    ''' collection.
    ''' </summary>
    Public Function AddField(ByRef aField As Field) As Boolean
        If _ConnectionString.Length = 0 Then
            RaiseEvent TableError(Me, New DbaseEventArgs("AddField", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
            Return False
        End If
        If Not Me.FieldExist(aField.Name) Then
            Dim ConfigDB As New Data.ConfigDB(_ConnectionString)
            Dim sr As SqlDataReader = Nothing
            Try

                'make sure the event gets passed on
                AddHandler aField.FieldError, AddressOf SendTableError
                AddHandler aField.VerboseEvent, AddressOf SendTableVerbose

                'save
                aField.ID = ConfigDB.AddConfigFields( _
                                      _ID, _
                                      aField.Title, _
                                      aField.Name, _
                                      aField.OrdinalPosition, _
                                      aField.DataType, _
                                      aField.Size, _
                                      aField.Translated, _
                                      aField.Logging, _
                                      1, _
                                      aField.Version, _
                                      aField.Description, _
                                      aField.DefaultValue, _
                                      aField.CanBeNull, _
                                      aField.Identity, _
                                      aField.Seed, _
                                      aField.Increment, _
                                      aField.Collate, _
                                      aField.Primary, _
                                      aField.ConfigFieldsID, _
                                      aField.CloneType, _
                                      aField.PackType, _
                                      aField.ConfigStylesID, _
                                      aField.ManageType)
                ' Here Parent is set only after the insert. It is still set before Load and before
                ' the field joins the collection.
                aField.Parent = Me
                '****************
                'Load


                sr = ConfigDB.GetSingleConfigFields(aField.ID)
                ' If the row is not found, the caller's Field keeps its new ID and Parent but is
                ' not added to the collection.
                If sr.Read Then
                    aField.Load(sr)

                    If Not Me.Add(aField, aField.Name) Then
                        RaiseEvent TableError(Me, New DbaseEventArgs("AddField", EventArgType.Message, EventLogEntryType.Error, "Unable to add field", ""))

                        'don't throw an error we want to load the rest of the records
                        RemoveHandler aField.FieldError, AddressOf SendTableError
                        RemoveHandler aField.VerboseEvent, AddressOf SendTableVerbose
                    Else
                        'all is good
                        sr.Close()
                        Return True
                    End If
                End If
                sr.Close()
            Catch Ex As Exception
                ExceptionManager.Publish(Ex)
                RaiseEvent TableError(Me, New DbaseEventArgs("AddField", EventArgType.Message, EventLogEntryType.Error, "Unable to load table", Ex.Message & Ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(Ex.InnerException)))
                If Not sr Is Nothing Then sr.Close()
                'don't throw an error we want to load the rest of the records

                'an event was added to catch the error
                RemoveHandler aField.FieldError, AddressOf SendTableError
                RemoveHandler aField.VerboseEvent, AddressOf SendTableVerbose
            End Try
        End If
    End Function

    ''' <summary>
    ''' Linear search through the collection. ID 0 never matches, so a field that has not been saved
    ''' yet cannot be found by ID. retField receives the match, or Nothing when there is none.
    ''' </summary>
    Public Function FieldExist(ByVal ID As Integer, Optional ByRef retField As Field = Nothing) As Boolean
        For Each Field As Field In Me
            If Field.ID = ID And ID <> 0 Then
                retField = Field
                Return True
            End If
        Next
        ' No match leaves the return value at its default, False.
        retField = Nothing
    End Function

    ''' <summary>
    ''' Linear search by name. An empty name never matches, even if a field has an empty name.
    ''' retField receives the match, or Nothing when there is none.
    ''' </summary>
    Public Function FieldExist(ByVal Name As String, Optional ByRef retField As Field = Nothing) As Boolean
        For Each Field As Field In Me
            If Field.Name = Name And Name.Length <> 0 Then
                retField = Field
                Return True
            End If
        Next
        retField = Nothing
    End Function

    ''' <summary>
    ''' Writes one field in the collection back to the database. It updates the row if one already
    ''' exists for the field's ID and otherwise inserts one. Returns True after either write, and
    ''' False when the connection string is empty or no field has this ID.
    ''' </summary>
    Public Function SaveField(ByVal ID As Integer) As Boolean
        If _ConnectionString.Length = 0 Then
            RaiseEvent TableError(Me, New DbaseEventArgs("SaveField", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
            Return False
        End If

        Dim Field As Field
        If Me.FieldExist(ID, Field) Then
            Dim ConfigDB As New beldaVan.Data.ConfigDB(_ConnectionString)

            Dim sr As SqlDataReader
            ' The reader is opened before the Try, so an exception thrown here reaches the caller
            ' without being reported through TableError.
            sr = ConfigDB.GetSingleConfigFields(Field.ID)
            Try
            If sr.Read Then
                ' An update keeps the Release value already stored in the row. All the other
                ' columns are overwritten from the in-memory Field, and the table link is set to
                ' this table's current _ID.
                ConfigDB.UpdateConfigFields(Field.ID, _
                                        _ID, _
                                          Field.Title, _
                                          Field.Name, _
                                        Field.OrdinalPosition, _
                                        Field.DataType, _
                                        Field.Size, _
                                          Field.Translated, _
                                          Field.Logging, _
                                          sr.Item("Release"), _
                                          Field.Version, _
                                          Field.Description, _
                                      Field.DefaultValue, _
                                      Field.CanBeNull, _
                                      Field.Identity, _
                                      Field.Seed, _
                                      Field.Increment, _
                                        Field.Collate, _
                                      Field.Primary, _
                                      Field.ConfigFieldsID, _
                                      Field.CloneType, _
                                      Field.PackType, _
                                     Field.ConfigStylesID, _
                                      Field.ManageType)
            Else
                ' No stored row for this ID, so a new row is inserted with Release 1, and the
                ' Field takes the new ID. A later SaveField call must then use that new ID.
                Field.ID = ConfigDB.AddConfigFields( _
                                          _ID, _
                                          Field.Title, _
                                          Field.Name, _
                                          Field.OrdinalPosition, _
                                          Field.DataType, _
                                          Field.Size, _
                                          Field.Translated, _
                                          Field.Logging, _
                                          1, _
                                          Field.Version, _
                                          Field.Description, _
                                      Field.DefaultValue, _
                                      Field.CanBeNull, _
                                      Field.Identity, _
                                      Field.Seed, _
                                      Field.Increment, _
                                      Field.Collate, _
                                      Field.Primary, _
                                      Field.ConfigFieldsID, _
                                      Field.CloneType, _
                                      Field.PackType, _
                                      Field.ConfigStylesID, _
                                      Field.ManageType)
            End If
            Finally
                ' The reader is closed whether the update or insert succeeds or throws. An
                ' exception from the write still reaches the caller, because there is no Catch.
                If Not sr Is Nothing Then sr.Close()
            End Try
            ' True only means a write was issued. It does not say whether the update or the insert
            ' branch ran.
            Return True
        Else
            RaiseEvent TableError(Me, New DbaseEventArgs("SaveField", EventArgType.Message, EventLogEntryType.Error, "Field does not exist", ""))
        End If
    End Function

    ''' <summary>
    ''' Same as the ID overload, but it finds the field by name and also refuses to run while the
    ''' table's _ID is negative.
    ''' </summary>
    Public Function SaveField(ByVal Name As String) As Boolean
        If _ConnectionString.Length = 0 Then
            RaiseEvent TableError(Me, New DbaseEventArgs("SaveField", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
            Return False
        End If

        ' _ID starts at 0, so this only blocks negative IDs. A table whose ID is still 0 passes
        ' the check.
        If _ID < 0 Then
            RaiseEvent TableError(Me, New DbaseEventArgs("SaveField", EventArgType.Message, EventLogEntryType.Error, "Table must be saved first", ""))
            Return False
        End If

        Dim Field As Field
        If Me.FieldExist(Name, Field) Then
            Dim ConfigDB As New beldaVan.Data.ConfigDB(_ConnectionString)

            Dim sr As SqlDataReader
            sr = ConfigDB.GetSingleConfigFields(Field.ID)

            Try
            If sr.Read Then
                ConfigDB.UpdateConfigFields(Field.ID, _
                                        _ID, _
                                          Field.Title, _
                                          Field.Name, _
                                        Field.OrdinalPosition, _
                                        Field.DataType, _
                                        Field.Size, _
                                          Field.Translated, _
                                          Field.Logging, _
                                      sr.Item("Release"), _
                                          Field.Version, _
                                          Field.Description, _
                                          Field.DefaultValue, _
                                      Field.CanBeNull, _
                                      Field.Identity, _
                                      Field.Seed, _
                                      Field.Increment, _
                                      Field.Collate, _
                                      Field.Primary, _
                                      Field.ConfigFieldsID, _
                                      Field.CloneType, _
                                      Field.PackType, _
                                      Field.ConfigStylesID, _
                                      Field.ManageType)
            Else
                Field.ID = ConfigDB.AddConfigFields( _
                                          _ID, _
                                          Field.Title, _
                                          Field.Name, _
                                          Field.OrdinalPosition, _
                                          Field.DataType, _
                                          Field.Size, _
                                          Field.Translated, _
                                          Field.Logging, _
                                          1, _
                                          Field.Version, _
                                          Field.Description, _
                                      Field.DefaultValue, _
                                      Field.CanBeNull, _
                                      Field.Identity, _
                                      Field.Seed, _
                                      Field.Increment, _
                                      Field.Collate, _
                                      Field.Primary, _
                                      Field.ConfigFieldsID, _
                                      Field.CloneType, _
                                      Field.PackType, _
                                      Field.ConfigStylesID, _
                                      Field.ManageType)
            End If
            Finally
                If Not sr Is Nothing Then sr.Close()
            End Try

            Return True
        Else
            RaiseEvent TableError(Me, New DbaseEventArgs("SaveField", EventArgType.Message, EventLogEntryType.Error, "Field does not exist", ""))
        End If
    End Function

    ''' <summary>
    ''' Writes the table row under the given ConfigID and then, unless told otherwise, every field.
    ''' The table row must come first, because a new table only gets its _ID from the insert, and
    ''' the field writes use that _ID.
    ''' </summary>
    Friend Function Save(ByVal ConfigID As Integer, Optional ByVal IncludeFields As Boolean = True) As Boolean
        Dim Success As Boolean = True
        Dim sr As SqlDataReader = Nothing
        Try
            If _ConnectionString.Length = 0 Then
                RaiseEvent TableError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If

            Dim ConfigDB As New beldaVan.Data.ConfigDB(_ConnectionString)

            ' Looks up the stored row by this table's current _ID to choose between updating and
            ' inserting.
            sr = ConfigDB.GetSingleConfigTables(_ID)

            If sr.Read Then
                ' An update keeps the stored Release value and overwrites the other columns from
                ' the backing fields.
                ConfigDB.UpdateConfigTables(_ID, ConfigID, _Title, _Name, _Translated, _Logging, sr.Item("Release"), _Version, _Desc, _textImage, _fileGroup, _Clone)
            Else
                ' Insert path: the new row gets Release 1, and _ID takes the value the database
                ' returns, so the fields saved next point at it.
                _ID = ConfigDB.AddConfigTables(ConfigID, _Title, _Name, _Translated, _Logging, 1, _Version, _Desc, _textImage, _fileGroup, _Clone)
            End If
            ' The reader is closed before the fields are saved, so it is not held open while each
            ' field does its own reads and writes.
            sr.Close()

            ' With IncludeFields False, only the table row is written, and the result reflects
            ' only that write.
            If IncludeFields = True Then
                Success = SaveFields()
            End If

        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Success = False
            RaiseEvent TableError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load table", Ex.Message & Ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(Ex.InnerException)))
            If Not sr Is Nothing Then sr.Close()

        End Try

        Return Success
    End Function

    ''' <summary>
    ''' Saves each field by its ID and goes on past failures, so one bad field does not stop the
    ''' rest. Returns False if any field failed or the loop threw.
    ''' </summary>
    Friend Function SaveFields() As Boolean
        Dim Success As Boolean = True
        Try
            Dim aField As Field
            For Each aField In Me
                ' A field whose ID is 0 is never found by SaveField, so it is counted as a failure
                ' here and is not written.
                If Not SaveField(aField.ID) Then
                    Success = False
                    RaiseEvent TableError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Field failed to save", ""))
                End If
            Next
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Success = False
            RaiseEvent TableError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load table", Ex.Message & Ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(Ex.InnerException)))
        End Try
        Return Success
    End Function

    ''' <summary>
    ''' Because Load clears the collection first, any field changes in memory that were not saved
    ''' are lost.
    ''' </summary>
    Public Function Reload() As Boolean
        ' The ID passed to Load is this table's own ID.
        Return Me.Load(_ID)
    End Function

    ''' <summary>
    ''' Loads the config table and fields out of the database
    ''' (Reversed Engineering).
    ''' </summary>
    ''' <param name="srTable">Should be from a GetSingleConfigTable command.</param>
    ''' <returns>Returns False if an database error occured when trying to 
    ''' load everything.</returns>
    Friend Function Load(ByVal srTable As DataRow, Optional ByVal IgnoreCount As Boolean = False) As Boolean
        ' In this overload Success turns False only when the outer block throws. A field that
        ' fails to load or to join the collection raises TableError but leaves the result True.
        Dim Success As Boolean = True
        Try
            ' The check runs before ResetCollection, so with no connection string the existing
            ' fields stay in place.
            If _ConnectionString.Length = 0 Then
                RaiseEvent TableError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If

            'clean everything up
            ResetCollection()

            'load everything
            _ID = srTable.Item("IDConfigTables")
            ' Values are assigned to the backing fields, not through the properties, so the load
            ' works even while CanEdit is False. The version comes from the tblVersion column.
            _Title = srTable.Item("Title")
            _Name = srTable.Item("Name")
            _Translated = srTable.Item("Translated")
            _Logging = srTable.Item("Logging")
            _Version = srTable.Item("tblVersion")
            _Desc = srTable.Item("Description")
            _textImage = srTable.Item("textImage")
            _fileGroup = srTable.Item("fileGroup")
            _Clone = srTable.Item("Clone")


            'get fields
            Dim ConfigDB As New beldaVan.Data.ConfigDB(_ConnectionString)
            Dim ds As DataSet
            ' Fields are fetched by the ID just read from the row, not by any earlier ID of this
            ' table.
            ds = ConfigDB.GetConfigFieldsDS(_ID)

            If ds.Tables(0).Rows.Count > 0 Then
                Dim iRecord As Integer
                Dim aField As Field

                For iRecord = 0 To ds.Tables(0).Rows.Count - 1
                    aField = New Field
                    Try
                        'make sure the event gets passed on
                        AddHandler aField.FieldError, AddressOf SendTableError
                        AddHandler aField.VerboseEvent, AddressOf SendTableVerbose

                        'set value
                        aField.Parent = Me
                        ' A Field whose Load returns False is reported and dropped, and its
                        ' forwarded handlers are removed.
                        If aField.Load(ds.Tables(0).Rows(iRecord)) Then

                            'add to collection
                            If Not Me.Add(aField, aField.Name) Then
                                RaiseEvent TableError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to add field", ""))
                                RemoveHandler aField.FieldError, AddressOf SendTableError
                                RemoveHandler aField.VerboseEvent, AddressOf SendTableVerbose
                            End If
                        Else
                            RaiseEvent TableError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to add field", ""))
                            RemoveHandler aField.FieldError, AddressOf SendTableError
                            RemoveHandler aField.VerboseEvent, AddressOf SendTableVerbose
                        End If
                    Catch Ex As Exception
                        ExceptionManager.Publish(Ex)
                        RaiseEvent TableError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load table", Ex.Message & Ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(Ex.InnerException)))

                        'an event was added to catch the error
                        RemoveHandler aField.FieldError, AddressOf SendTableError
                        RemoveHandler aField.VerboseEvent, AddressOf SendTableVerbose

                        'don't throw an error we want to load the rest of the records
                        Err.Clear()
                    End Try
                    ' IgnoreCount lets a caller that loads many tables suppress the per-field
                    ' progress events.
                    If IgnoreCount = False Then
                        ' Record counts from 0 and Total is the last index, not the row count. For
                        ' 3 rows the events carry (0,2), (1,2), (2,2), so Record = Total marks the
                        ' last field.
                        RaiseEvent ProgressEvent(Me, "", iRecord, ds.Tables(0).Rows.Count - 1)
                    End If
                Next
            End If
            ' Only drops this reference. The DataSet is not disposed here.
            ds = Nothing
        Catch Ex As Exception
            Success = False
            ExceptionManager.Publish(Ex)        'Load table
            RaiseEvent TableError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load table", Ex.Message & Ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(Ex.InnerException)))
        End Try
        Return Success
    End Function

    ''' <summary>
    ''' Loads the config table and fields out of the database
    ''' (Reversed Engineering).
    ''' </summary>
    ''' <param name="ConfigTablesID">The ConfigTablesID field from the ConfigTables Table</param>
    Public Function Load(ByVal ConfigTablesID As Integer) As Boolean
        ' Reads the table row for the given ID and then all its fields. If no row exists, the
        ' collection is left empty, the table's own values are unchanged, and the method still
        ' returns True.
        If _ConnectionString.Length = 0 Then
            RaiseEvent TableError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
            Return False
        End If

        'clean everything up
        ResetCollection()

        ' Unlike the DataRow overload, any exception while loading a single field turns Success
        ' False here, although the remaining fields are still loaded.
        Dim Success As Boolean = True
        Dim sr As SqlDataReader = Nothing
        Try
            'load the tables
            Dim ConfigDB As New beldaVan.Data.ConfigDB(_ConnectionString)

            sr = ConfigDB.GetSingleConfigTables(ConfigTablesID)

            If sr.Read Then
                'load everything
                _ID = ConfigTablesID
                _Title = sr.Item("Title")
                _Name = sr.Item("Name")
                _Translated = sr.Item("Translated")
                _Logging = sr.Item("Logging")
                _Version = sr.Item("tblVersion")
                _Desc = sr.Item("Description")
                _textImage = sr.Item("textImage")
                _fileGroup = sr.Item("fileGroup")
                _Clone = sr.Item("Clone")

                'get fields
                Dim ds As DataSet
                ds = ConfigDB.GetConfigFieldsDS(ConfigTablesID)

                If ds.Tables(0).Rows.Count > 0 Then
                    Dim iRecord As Integer
                    Dim aField As Field

                    For iRecord = 0 To ds.Tables(0).Rows.Count - 1
                        aField = New Field
                        Try
                            'make sure the event gets passed on
                            AddHandler aField.FieldError, AddressOf SendTableError
                            AddHandler aField.VerboseEvent, AddressOf SendTableVerbose

                            'set value
                            aField.Parent = Me
                            ' The result of Field.Load is not checked here, so a field that
                            ' reports a failed load is still added if Add accepts it.
                            aField.Load(ds.Tables(0).Rows(iRecord))

                            'add to collection
                            If Not Me.Add(aField, aField.Name) Then
                                RaiseEvent TableError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to add field", ""))
                                RemoveHandler aField.FieldError, AddressOf SendTableError
                                RemoveHandler aField.VerboseEvent, AddressOf SendTableVerbose
                            End If
                        Catch Ex As Exception
                            Success = False
                            ExceptionManager.Publish(Ex)        'Load table
                            RaiseEvent TableError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load table", Ex.Message & Ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(Ex.InnerException)))

                            'an event was added to catch the error
                            RemoveHandler aField.FieldError, AddressOf SendTableError
                            RemoveHandler aField.VerboseEvent, AddressOf SendTableVerbose

                            'don't throw an error we want to load the rest of the records
                            Err.Clear()
                        End Try
                        ' Progress is raised for every row here, including rows that failed, with
                        ' the same 0-based Record and last-index Total as the DataRow overload.
                        RaiseEvent ProgressEvent(Me, "", iRecord, ds.Tables(0).Rows.Count - 1)
                    Next
                End If
                ds = Nothing
            End If
            ' Closed on both the found and the not-found path. The Catch closes it when an
            ' exception skips this line.
            sr.Close()
        Catch Ex As Exception
            Success = False
            ExceptionManager.Publish(Ex)        'Load table
            RaiseEvent TableError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load table", Ex.Message & Ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(Ex.InnerException)))
            If Not sr Is Nothing Then sr.Close()

        End Try

        Return Success
    End Function

    ''' <summary>
    ''' Returns the count ConfigDB reports for this table's _ID. There is no connection-string
    ''' check, and any exception gives -1, which callers can tell apart from a real count of 0.
    ''' </summary>
    Public Function CountRecords() As Integer
        Try
            Dim ConfigDB As New beldaVan.Data.ConfigDB(_ConnectionString)
            Return ConfigDB.CountConfigTableRecords(_ID)
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            RaiseEvent TableError(Me, New DbaseEventArgs("CountRecords", EventArgType.Message, EventLogEntryType.Error, "Unable to count table", Ex.Message & Ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(Ex.InnerException)))
            Return -1
        End Try
    End Function

    'public to help with serialization
    Dim _ID As Integer = 0
    ''' <summary>
    ''' Set by Save when a new row is inserted and by both Load methods. Assigning it directly has
    ''' effect only while CanEdit is True.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal Value As Integer)
            ' A set while CanEdit is False is ignored without any error, and the same rule holds
            ' for every property below.
            If _CanEdit = True Then
                _ID = Value
            End If
        End Set
    End Property

    'public to help with serialization
    Dim _Name As String = ""
    ''' <summary>
    ''' Stored by Save in the table row and returned by ToString. Changing it in memory does not
    ''' touch the database until Save runs.
    ''' </summary>
    <System.ComponentModel.Category("Configuration")> _
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            If _CanEdit = True Then
                _Name = Value
            End If
        End Set
    End Property

    'public to help with serialization
    Dim _Title As String = ""
    ''' <summary>
    ''' Saved with the table row and loaded from its Title column.
    ''' </summary>
    <System.ComponentModel.Category("Configuration")> _
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            If _CanEdit = True Then
                _Title = Value
            End If
        End Set
    End Property

    'public to help with serialization
    Dim _Logging As Boolean
    ''' <summary>
    ''' Saved with the table row and loaded from its Logging column.
    ''' </summary>
    <System.ComponentModel.Category("Behavior")> _
Public Property Logging() As Boolean
        Get
            Return _Logging
        End Get
        Set(ByVal Value As Boolean)
            If _CanEdit = True Then
                _Logging = Value
            End If
        End Set
    End Property

    'public to help with serialization
    Dim _Translated As Integer
    ''' <summary>
    ''' Saved with the table row and loaded from its Translated column.
    ''' </summary>
    <System.ComponentModel.Category("Behavior")> _
Public Property Translated() As Integer
        Get
            Return _Translated
        End Get
        Set(ByVal Value As Integer)
            If _CanEdit = True Then
                _Translated = Value
            End If
        End Set
    End Property

    'public to help with serialization
    Dim _Version As Integer
    ''' <summary>
    ''' Saved with the table row, but loaded from the tblVersion column rather than a column named
    ''' Version.
    ''' </summary>
    Public Property Version() As Integer
        Get
            Return _Version
        End Get
        Set(ByVal Value As Integer)
            If _CanEdit = True Then
                _Version = Value
            End If
        End Set
    End Property

    'public to help with serialization
    Dim _Desc As String = ""
    ''' <summary>
    ''' Backed by _Desc, which is saved with the table row and loaded from its Description column.
    ''' It is hidden from property grids.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
Public Property Description() As String
        Get
            Return _Desc
        End Get
        Set(ByVal Value As String)
            If _CanEdit = True Then
                _Desc = Value
            End If
        End Set
    End Property

    'public to help with serialization
    Dim _textImage As Boolean = False
    ''' <summary>
    ''' Saved with the table row and loaded from its textImage column.
    ''' </summary>
    <System.ComponentModel.Category("Configuration")> _
Public Property textImage() As Boolean
        Get
            Return _textImage
        End Get
        Set(ByVal Value As Boolean)
            If _CanEdit = True Then
                _textImage = Value
            End If
        End Set
    End Property

    'public to help with serialization
    Dim _fileGroup As String = ""
    ''' <summary>
    ''' Saved with the table row and loaded from its fileGroup column.
    ''' </summary>
    <System.ComponentModel.Category("Configuration")> _
    Public Property fileGroup() As String
        Get
            Return _fileGroup
        End Get
        Set(ByVal Value As String)
            If _CanEdit = True Then
                _fileGroup = Value
            End If
        End Set
    End Property

    'public to help with serialization
    Dim _Clone As Integer = 0
    ''' <summary>
    ''' Saved with the table row and loaded from its Clone column.
    ''' </summary>
    <System.ComponentModel.Category("Configuration")> _
Public Property Clone() As Integer
        Get
            Return _Clone
        End Get
        Set(ByVal Value As Integer)
            If _CanEdit = True Then
                _Clone = Value
            End If
        End Set
    End Property


#End Region
End Class
End Namespace
