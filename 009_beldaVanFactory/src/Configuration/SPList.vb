' Keeps the stored procedure definitions that belong to one configuration, indexed by name, and
' reads and writes them through ConfigDB. Load clears the list, records the configuration ID and,
' when asked, builds one SP per database row, wiring each SP's events so they are re-raised from
' this list. Save and SaveSP write each procedure under the stored configuration ID, updating when
' a row for its ID exists and inserting otherwise. The delete methods remove a procedure from the
' database first and then from the list. Every database path first checks that the connection
' string is non-empty and raises SPListError instead of running.
Option Strict Off
Option Explicit On
Imports beldaVan.Factory.Configuration
Imports beldaVan.Data
Imports beldaVan.Core
Imports beldaVan.Core.Support
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Configuration
''' <summary>
''' Collection of SP objects keyed by each SP's Name, so two procedures with the same name cannot
''' both be held.
''' </summary>
Public Class SPList
    Inherits SysBaseCollection

    ''' <summary>
    ''' Declared with ByRef e so a listener can replace the event data it receives.
    ''' </summary>
    Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)
    Public Event SPListError(ByVal sender As Object, ByVal e As IEventable)
    ''' <summary>
    ''' Record is the zero-based row just processed and Total is the last row index, so listeners
    ''' see Record equal Total on the final row.
    ''' </summary>
    Public Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
    'local variable(s) to hold property value(s)
    Private _ID As Integer
    'local variable to hold reference for the parent
    <System.ComponentModel.Browsable(False)> _
    Public Parent As Configuration
    'local copy
    Private _CanEdit As Boolean
    ''' <summary>
    ''' Set by the constructor or the property. An empty value makes Save, SaveSP, Load and both
    ''' DeleteSP overloads raise SPListError and return False.
    ''' </summary>
    Private _ConnectionString As String

    ''' <summary>
    ''' Handlers for events from child SP objects, attached by Load and AddSP. They re-raise the
    ''' child's event from this list, keeping the child as sender.
    ''' </summary>
    Private Sub SendSPListVerbose(ByVal sender As Object, ByRef e As IEventable)
        RaiseEvent VerboseEvent(sender, e)
    End Sub
    Private Sub SendSPListError(ByVal sender As Object, ByVal e As IEventable)
        RaiseEvent SPListError(sender, e)
    End Sub
    Private Sub SendProgress(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
        RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
    End Sub

    ''' <summary>
    ''' Only stores the connection string; the list stays empty until Load or AddSP fills it.
    ''' </summary>
    Public Sub New(ByVal aConnection As String)
        _ConnectionString = aConnection
    End Sub

    <System.ComponentModel.Browsable(False)> _
    Public Property ConfigID() As Integer
        Get
            ConfigID = _ID
        End Get
        Set(ByVal Value As Integer)
            _ID = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Friend Property CanEdit() As Boolean
        Get
            CanEdit = _CanEdit
        End Get
        Set(ByVal Value As Boolean)
            _CanEdit = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property ConnectionString() As String
        Get
            ConnectionString = _ConnectionString
        End Get
        Set(ByVal Value As String)
            _ConnectionString = Value
        End Set
    End Property

    ''' <summary>
    ''' Writes every procedure in the list using the same update-or-insert rule as SaveSP, but opens
    ''' one ConfigDB for the whole loop.
    ''' </summary>
    Public Function Save() As Boolean
        Dim bRet As Boolean = True
        If _ConnectionString.Length = 0 Then
            RaiseEvent SPListError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
            Return False
        End If

        Dim ConnectionControl As New ConfigDB(_ConnectionString)
        Dim LookupData As SqlDataReader
        For Each SP As SP In Me
            ' The reader is closed in the Finally so a failed update or insert does not leave it
            ' open before the next item.
            LookupData = ConnectionControl.GetSingleConfigSP(SP.ID)
            Try
                If LookupData.Read Then
                    ConnectionControl.UpdateConfigSP(SP.ID, _ID, SP.Title, SP.Name, SP.SPType, SP.Major, SP.Minor, SP.Description, SP.Body)
                Else
                    ' The new ID from the insert is written back to the item, so a later Save
                    ' finds the row and updates it instead of inserting it again.
                    SP.ID = ConnectionControl.AddConfigSP(_ID, SP.Title, SP.Name, SP.SPType, SP.Major, SP.Minor, SP.Description, SP.Body)
                End If
            Finally
                LookupData.Close()
            End Try

        Next
        ' Always True once the connection string is set; there is no Catch here, so database
        ' exceptions reach the caller.
        Return bRet
    End Function

    ''' <summary>
    ''' Rebuilds the list from the database for the configuration already stored, always filling it.
    ''' </summary>
    Public Function Reload(Optional ByVal ProgressDescription As String = "") As Boolean
        Return Load(_ID, True, ProgressDescription)
    End Function

    ''' <summary>
    ''' Linear search by ID. An ID of 0 never matches. With no match, retSP is cleared and the
    ''' function returns its default value, False.
    ''' </summary>
    Public Function SPExist(ByVal ID As Integer, Optional ByRef retSP As SP = Nothing) As Boolean
        For Each SP As SP In Me
            If SP.ID = ID And ID <> 0 Then
                retSP = SP
                Return True
            End If
        Next
        retSP = Nothing
    End Function

    ''' <summary>
    ''' Same search by Name, where an empty name never matches. VB's = on strings here is
    ''' case-sensitive under the default Option Compare Binary.
    ''' </summary>
    Public Function SPExist(ByVal Name As String, Optional ByRef retSP As SP = Nothing) As Boolean
        For Each SP As SP In Me
            If SP.Name = Name And Name.Length <> 0 Then
                retSP = SP
                Return True
            End If
        Next
        retSP = Nothing
    End Function

    Public Function DeleteSP(ByVal ID As Integer) As Boolean
        Dim bRet As Boolean
        If _ConnectionString.Length = 0 Then
            RaiseEvent SPListError(Me, New DbaseEventArgs("DeleteSP", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
            Return False
        End If

        Dim retSP As SP
        ' The database row is deleted before the item is removed, so the result reflects only the
        ' in-memory Remove. An unknown ID raises SPListError and returns False.
        If SPExist(ID, retSP) Then
            Dim ConnectionControl As New ConfigDB(_ConnectionString)
            ConnectionControl.DeleteConfigSP(retSP.ID)
            bRet = Remove(retSP.Name)
        Else
            RaiseEvent SPListError(Me, New DbaseEventArgs("SaveTable", EventArgType.Message, EventLogEntryType.Error, "Field does not exist", ""))
        End If
        Return bRet
    End Function

    Public Function DeleteSP(ByVal Name As String) As Boolean
        Dim bRet As Boolean
        If _ConnectionString.Length = 0 Then
            RaiseEvent SPListError(Me, New DbaseEventArgs("DeleteSP", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
            Return False
        End If

        Dim retSP As SP
        If SPExist(Name, retSP) Then
            Dim ConnectionControl As New ConfigDB(_ConnectionString)
            ConnectionControl.DeleteConfigSP(retSP.ID)
            ' Removal from the list goes by the found item's Name, because the collection is keyed
            ' by name.
            bRet = Remove(retSP.Name)
        Else
            RaiseEvent SPListError(Me, New DbaseEventArgs("SaveTable", EventArgType.Message, EventLogEntryType.Error, "Field does not exist", ""))
        End If
        Return bRet
    End Function

    ''' <summary>
    ''' With FillObject False, the list is emptied and ConfigID set, and True is returned without
    ''' touching the database. Reload calls this with FillObject True.
    ''' </summary>
    Public Function Load(ByVal ConfigID As Integer, Optional ByVal FillObject As Boolean = False, Optional ByVal ProgressDescription As String = "") As Boolean

        If _ConnectionString.Length = 0 Then
            RaiseEvent SPListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
            Return False
        End If

        Dim ConfigData As ConfigDB
        Dim configTable As DataSet
        Dim Counter As Integer
        Dim NewSP As SP

        ' The list is cleared before the database is read, so any failure later leaves it empty or
        ' partly filled, never mixed with older items.
        ResetCollection()
        _ID = ConfigID
        If FillObject = False Then Return True
        Try
            ConfigData = New ConfigDB(_ConnectionString)
            configTable = ConfigData.GetConfigSPDS(ConfigID)
            ' No rows counts as success, and no ProgressEvent is raised.
            If Not configTable.Tables(0).Rows.Count > 0 Then Return True
            For Counter = 0 To configTable.Tables(0).Rows.Count - 1
                ' Each row has its own Try, so one bad row raises SPListError and the loop moves
                ' on to the next row.
                Try
                    NewSP = New SP(_ConnectionString)
                    AddHandler NewSP.SPError, AddressOf SendSPListError
                    AddHandler NewSP.VerboseEvent, AddressOf SendSPListVerbose
                    AddHandler NewSP.ProgressEvent, AddressOf SendProgress
                    If NewSP.Load(configTable.Tables(0).Rows(Counter), True, "") Then
                        ' A second row with a name already loaded is treated as a duplicate. It is
                        ' deleted from the database, never added to the list, and its handlers are
                        ' detached. For example, if rows with IDs 7 and 9 both have the same name,
                        ' 7 is kept and 9 is deleted, assuming rows arrive in ID order.
                        If IsExist(NewSP.Name) Then
                            RaiseEvent VerboseEvent(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Warning, "Duplicate stored procedure found: " & NewSP.Name & " attempting removal", ""))
                            If ConfigData.DeleteConfigSP(NewSP.ID) = False Then
                                RaiseEvent SPListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Warning, "Unable to remove duplicate stored procedure found: " & NewSP.Name, ""))
                            End If
                            RemoveHandler NewSP.SPError, AddressOf SendSPListError
                            RemoveHandler NewSP.VerboseEvent, AddressOf SendSPListVerbose
                            RemoveHandler NewSP.ProgressEvent, AddressOf SendProgress
                        Else
                            If Me.Add(NewSP, NewSP.Name) = False Then
                                RaiseEvent SPListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to add stored procedure: " & NewSP.Name, ""))
                                RemoveHandler NewSP.SPError, AddressOf SendSPListError
                                RemoveHandler NewSP.VerboseEvent, AddressOf SendSPListVerbose
                                RemoveHandler NewSP.ProgressEvent, AddressOf SendProgress
                            End If
                        End If
                    Else
                        ' A row that SP.Load rejects is reported and dropped. Its handlers are
                        ' detached so the unused object stays unwired.
                        RaiseEvent SPListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load stored procedure", ""))
                        RemoveHandler NewSP.SPError, AddressOf SendSPListError
                        RemoveHandler NewSP.VerboseEvent, AddressOf SendSPListVerbose
                        RemoveHandler NewSP.ProgressEvent, AddressOf SendProgress
                    End If
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    RaiseEvent SPListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load sp list", ex.Message & ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
                    RemoveHandler NewSP.SPError, AddressOf SendSPListError
                    RemoveHandler NewSP.VerboseEvent, AddressOf SendSPListVerbose
                    RemoveHandler NewSP.ProgressEvent, AddressOf SendProgress
                    Err.Clear()
                End Try
                ' Raised after every row, including rows that failed or were dropped. For 5 rows
                ' the events report Record 0 through 4, each with Total 4.
                RaiseEvent ProgressEvent(Me, ProgressDescription, Counter, configTable.Tables(0).Rows.Count - 1)
            Next Counter
            configTable = Nothing
            Return True
        Catch ex As Exception
            ' Reached when ConfigDB or the data set fails. The exception is published and
            ' reported, and the function returns its default, False.
            ExceptionManager.Publish(ex)
            RaiseEvent SPListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load sp list", ex.Message & ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
            Err.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Indexers return Nothing for an unknown key or any exception, never throwing. The key is
    ''' looked up in _Value, and the value found there selects the item in _Items.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Overloads Default ReadOnly Property StoredProcedures(ByVal EnumValue As Integer) As SP
        Get
            Try
                If _Value.ContainsKey(EnumValue) Then
                    Return _Items.Item(_Value.Item(EnumValue))
                End If
                Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try
        End Get

    End Property
    <System.ComponentModel.Browsable(False)> Public Overloads Default ReadOnly Property StoredProcedures(ByVal Name As String) As SP
        Get
            Try
                If _Value.ContainsKey(Name) Then
                    Return _Items.Item(_Value.Item(Name))
                End If
                Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try
        End Get

    End Property

    Public Overrides Function ToString() As String
        Return "beldaVan Stored Procedure Collection - SP Count:" & CStr(Me.Count)
    End Function

    ''' <summary>
    ''' SaveTheSP runs SaveSP before the item is added, so a newly inserted SP already carries its
    ''' database ID when it enters the list. A failed save sets the result to False but does not
    ''' stop the add.
    ''' </summary>
    Public Function AddSP(ByVal aSP As SP, Optional ByVal SaveTheSP As Boolean = False) As Boolean
        Dim bRet As Boolean = True
        Try
            ' Only the error and verbose events are forwarded here. ProgressEvent is not attached,
            ' unlike in Load.
            AddHandler aSP.SPError, AddressOf SendSPListError
            AddHandler aSP.VerboseEvent, AddressOf SendSPListVerbose
            If IsExist(aSP.Name) Then
                RaiseEvent SPListError(Me, New DbaseEventArgs("AddSP", EventArgType.Message, EventLogEntryType.Error, "SP already exists", ""))
                RemoveHandler aSP.SPError, AddressOf SendSPListError
                RemoveHandler aSP.VerboseEvent, AddressOf SendSPListVerbose
                Return False
            End If
            If SaveTheSP = True Then
                bRet = SaveSP(aSP)
            End If

            If Add(aSP, aSP.Name) = False Then
                RaiseEvent SPListError(Me, New DbaseEventArgs("AddSP", EventArgType.Message, EventLogEntryType.Error, "Unable to add sp", ""))
                RemoveHandler aSP.SPError, AddressOf SendSPListError
                RemoveHandler aSP.VerboseEvent, AddressOf SendSPListVerbose
                bRet = False
            Else
                ' Parent is set only after a successful add, so a rejected SP keeps whatever
                ' Parent it had.
                aSP.Parent = Me 'assign parent
            End If
            Return bRet
        Catch ex As Exception
            ' An exception is published and reported, and the function returns its default, False.
            ExceptionManager.Publish(ex)
            RaiseEvent SPListError(Me, New DbaseEventArgs("AddSP", EventArgType.Message, EventLogEntryType.Error, "Unable to load sp", ex.Message & ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
            RemoveHandler aSP.SPError, AddressOf SendSPListError
            RemoveHandler aSP.VerboseEvent, AddressOf SendSPListVerbose
        End Try
    End Function

    ''' <summary>
    ''' aSP is ByRef and its ID is updated in place after an insert. Unlike Save, any database
    ''' exception is caught, reported and turned into False.
    ''' </summary>
    Public Function SaveSP(ByRef aSP As SP) As Boolean
        Dim bRet As Boolean = True
        If _ConnectionString.Length = 0 Then
            RaiseEvent SPListError(Me, New DbaseEventArgs("SaveSP", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
            Return False
        End If

        Try
            Dim ConnectionControl As New ConfigDB(_ConnectionString)
            ' A row found for aSP.ID means update and no row means insert. Whether ID 0 ever
            ' matches depends on ConfigDB's query.
            Dim LookupData As SqlDataReader = ConnectionControl.GetSingleConfigSP(aSP.ID)
            Try
                If LookupData.Read Then
                    ConnectionControl.UpdateConfigSP(aSP.ID, _ID, aSP.Title, aSP.Name, aSP.SPType, aSP.Major, aSP.Minor, aSP.Description, aSP.Body)
                Else
                    aSP.ID = ConnectionControl.AddConfigSP(_ID, aSP.Title, aSP.Name, aSP.SPType, aSP.Major, aSP.Minor, aSP.Description, aSP.Body)
                End If
            Finally
                LookupData.Close()
            End Try
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            RaiseEvent SPListError(Me, New DbaseEventArgs("SaveSP", EventArgType.Message, EventLogEntryType.Error, "Unable to load sp", ex.Message & ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
            Return False
        End Try
        Return bRet
    End Function

End Class
End Namespace
