' Holds one stored procedure's configuration record and the table configurations linked to it,
' loaded from the configuration database either by ID or from a DataRow already fetched. Both Load
' overloads call ResetCollection and copy the record's columns into the private fields. They then
' query the linked-table rows and build one Table per row, relaying its error, verbose and
' progress events through this object's own events before adding it under its name. Exceptions are
' published through ExceptionManager and reported through SPError instead of propagating, and the
' Boolean result says whether loading ran to the end. Name, Title, Description, SPType, Major and
' Minor ignore assignments unless CanEdit is True.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports beldaVan.Core
Imports beldaVan.Core.Support
Imports beldaVan.Data
Imports beldaVan.Data.SqlClient.SupportUtilities
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Configuration
''' <summary>
''' Child Table objects are kept through the inherited Add, ResetCollection, _Value and _Items
''' members.
''' </summary>
Public Class SP
    Inherits SysBaseCollection

    Public Event SPError(ByVal sender As Object, ByVal e As IEventable)
    ''' <summary>
    ''' The argument is passed ByRef, so a handler may replace the event object seen by the raiser.
    ''' </summary>
    Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)
    Public Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)

    ''' <summary>
    ''' These relays have the same signatures as the Table events they are attached to in Load, so
    ''' each child's events surface as this object's events.
    ''' </summary>
    Private Sub SendSPVerbose(ByVal sender As Object, ByRef e As IEventable)
        RaiseEvent VerboseEvent(sender, e)
    End Sub
    Private Sub SendSPError(ByVal sender As Object, ByVal e As IEventable)
        RaiseEvent SPError(sender, e)
    End Sub
    Private Sub SendProgress(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
        RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
    End Sub

    ''' <summary>
    ''' The connection string is only stored here; Load passes it to ConfigDB and to every child
    ''' Table it creates.
    ''' </summary>
    Public Sub New(ByVal aConnection As String)
        _ConnectionString = aConnection
    End Sub

#Region " Public Properties "

    ''' <summary>
    ''' Nothing in this class assigns Parent, so it stays Nothing unless a caller sets it.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Parent As SPList

    Private _ID As Integer
    <System.ComponentModel.Browsable(False)> Friend Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal Value As Integer)
            _ID = Value
        End Set
    End Property

    Private _CanEdit As Boolean
    <System.ComponentModel.Browsable(False)> Public Property CanEdit() As Boolean
        Get
            Return _CanEdit
        End Get
        Set(ByVal vNewValue As Boolean)
            _CanEdit = vNewValue
        End Set
    End Property

    Private _ConnectionString As String
    <System.ComponentModel.Browsable(False)> Friend Property ConnectionString() As String
        Get
            Return _ConnectionString
        End Get
        Set(ByVal Value As String)
            _ConnectionString = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts as a one-byte array, so Body is not Nothing before a load. A load replaces it only
    ''' when SPBody can be read as a Byte array; otherwise the earlier value stays.
    ''' </summary>
    Public Body() As Byte = New Byte() {0}

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Returns True only when a row was found and every linked row was processed. Returns the
    ''' default False when no row matches or an exception is caught.
    ''' </summary>
    Public Function Load(ByVal ConfigSPID As Integer, Optional ByVal ProgressDescription As String = "") As Boolean

        If _ConnectionString.Length = 0 Then
            RaiseEvent SPError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
            Return False
        End If

        ' Runs before the query, so the collection is reset even when the load then fails or finds
        ' nothing. Scalar fields keep their previous values in that case.
        ResetCollection()

        Dim drSingleItem As SqlDataReader = Nothing
        Try
            Dim conConfiguration As beldaVan.Data.ConfigDB = New beldaVan.Data.ConfigDB(_ConnectionString)
            drSingleItem = conConfiguration.GetSingleConfigSP(ConfigSPID)
            ' Only the first row is used. When there is none, the reader is closed below and the
            ' function falls through to False.
            If drSingleItem.Read = True Then
                _ID = drSingleItem.Item("IDConfigSP")
                _Title = drSingleItem.Item("Title")
                _Name = drSingleItem.Item("Name")
                _Desc = drSingleItem.Item("Description")
                _Major = drSingleItem.Item("spMajor")
                _Minor = drSingleItem.Item("spMinor")
                _SPType = drSingleItem.Item("spType")

                ' Guarded separately, so a DBNull or unconvertible SPBody leaves Body unchanged
                ' and does not abort the rest of the load.
                Try
                    Body = drSingleItem.Item("SPBody")
                Catch eErr As Exception
                    Err.Clear()
                End Try
                Dim dsLinkedTables As DataSet = conConfiguration.GetConfigSPLinkTableDS(_ID, False)

                If dsLinkedTables.Tables(0).Rows.Count > 0 Then
                    For I As Integer = 0 To dsLinkedTables.Tables(0).Rows.Count - 1
                        Dim tblConfig As Table = New Table(_ConnectionString)
                        AddHandler tblConfig.TableError, AddressOf Me.SendSPError
                        AddHandler tblConfig.VerboseEvent, AddressOf Me.SendSPVerbose
                        AddHandler tblConfig.ProgressEvent, AddressOf Me.SendProgress
                        ' This overload always loads children with IgnoreCount False.
                        tblConfig.Load(dsLinkedTables.Tables(0).Rows(I), False)

                        ' When Add rejects a table, its handlers are detached so the discarded
                        ' object no longer raises through this one. The loop continues with the
                        ' next row.
                        If Add(tblConfig, tblConfig.Name) = False Then
                            RaiseEvent SPError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to add table", ""))
                            RemoveHandler tblConfig.TableError, AddressOf Me.SendSPError
                            RemoveHandler tblConfig.VerboseEvent, AddressOf Me.SendSPVerbose
                            RemoveHandler tblConfig.ProgressEvent, AddressOf Me.SendProgress
                        End If
                        ' Record is zero-based and Total is the row count minus one. For example,
                        ' three rows raise (0,2), (1,2), (2,2), so the last event has Record equal
                        ' to Total.
                        RaiseEvent ProgressEvent(Me, ProgressDescription, I, dsLinkedTables.Tables(0).Rows.Count - 1)
                    Next
                End If

                dsLinkedTables = Nothing
                ' The reader stays open while the children load and is closed only before
                ' returning True.
                drSingleItem.Close()
                Return True
            End If
            drSingleItem.Close()
        Catch eErr As Exception
            ' The SPError detail joins the message, the stack trace and the inner exception text.
            ' The reader is closed only if GetSingleConfigSP had returned one.
            ExceptionManager.Publish(eErr)
            RaiseEvent SPError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load stored procedure", eErr.Message & eErr.StackTrace & vbCrLf & beldaVan.Core.Support.Utilities.ReturnInnerException(eErr.InnerException)))
            If Not drSingleItem Is Nothing Then
                drSingleItem.Close()
            End If
            Err.Clear()
        End Try

    End Function

    ''' <summary>
    ''' Fills the same fields from a row the caller already holds, reading spType after SPBody.
    ''' There is no empty connection string check here. IgnoreCount is passed to every child Table
    ''' and also suppresses this method's own progress events. srSP is never reassigned despite
    ''' being ByRef.
    ''' </summary>
    Public Function Load(ByRef srSP As DataRow, Optional ByVal IgnoreCount As Boolean = False, Optional ByVal ProgressDescription As String = "") As Boolean

        If srSP Is Nothing Then
            RaiseEvent SPError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load sp, object is nothing", ""))
            Return False
        End If

        ResetCollection()

        Try
            _ID = srSP.Item("IDConfigSP")
            _Title = srSP.Item("Title")
            _Name = srSP.Item("Name")
            _Desc = srSP.Item("Description")
            _Major = srSP.Item("spMajor")
            _Minor = srSP.Item("spMinor")

            Try
                Body = srSP.Item("SPBody")
            Catch eErr As Exception
                Err.Clear()
            End Try

            _SPType = srSP.Item("spType")
            Dim conConfiguration As beldaVan.Data.ConfigDB = New beldaVan.Data.ConfigDB(_ConnectionString)
            Dim dsLinkedTables As DataSet = conConfiguration.GetConfigSPLinkTableDS(_ID, False)

            If dsLinkedTables.Tables(0).Rows.Count > 0 Then
                For I As Integer = 0 To dsLinkedTables.Tables(0).Rows.Count - 1
                    Dim tblConfig As Table = New Table(_ConnectionString)
                    AddHandler tblConfig.TableError, AddressOf Me.SendSPError
                    AddHandler tblConfig.VerboseEvent, AddressOf Me.SendSPVerbose
                    AddHandler tblConfig.ProgressEvent, AddressOf Me.SendProgress
                    tblConfig.Load(dsLinkedTables.Tables(0).Rows(I), IgnoreCount)

                    If Add(tblConfig, tblConfig.Name) = False Then
                        RaiseEvent SPError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to add table", ""))
                        RemoveHandler tblConfig.TableError, AddressOf Me.SendSPError
                        RemoveHandler tblConfig.VerboseEvent, AddressOf Me.SendSPVerbose
                        RemoveHandler tblConfig.ProgressEvent, AddressOf Me.SendProgress
                    End If
                    ' With IgnoreCount True, no progress is raised from this loop, though progress
                    ' raised by the children is still relayed through SendProgress.
                    If IgnoreCount = False Then
                        RaiseEvent ProgressEvent(Me, ProgressDescription, I, dsLinkedTables.Tables(0).Rows.Count - 1)
                    End If

                Next
            End If
            dsLinkedTables = Nothing
            ' True is returned even if some tables were rejected by Add; those failures appear
            ' only as SPError events.
            Return True

        Catch eErr As Exception
            ExceptionManager.Publish(eErr)
            RaiseEvent SPError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load stored procedure", eErr.Message & eErr.StackTrace & vbCrLf & beldaVan.Core.Support.Utilities.ReturnInnerException(eErr.InnerException)))
            Err.Clear()
        End Try

    End Function

#Region " Collection Stuff "

    ''' <summary>
    ''' Translates EnumValue through _Value into a key for _Items and casts the result to Table. An
    ''' unknown key or any exception yields Nothing rather than an error.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Overloads Default ReadOnly Property Tables(ByVal EnumValue As Integer) As Table
        Get
            Try
                If _Value.ContainsKey(EnumValue) Then
                    Return CType(_Items(_Value(EnumValue)), Table)
                Else : Return Nothing
                End If
            Catch eErr As Exception
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Returns the procedure name, which is an empty string before a successful load.
    ''' </summary>
    Public Overloads Overrides Function ToString() As String
        Return _Name
    End Function

#End Region

#End Region

#Region " Public Editable Properties "

    Private _Name As String = ""
    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal vNewValue As String)
            ' Assignments are silently dropped while CanEdit is False. Load writes the private
            ' fields directly, so loading is unaffected by CanEdit.
            If _CanEdit = True Then
                _Name = vNewValue
            End If
        End Set
    End Property

    Private _Title As String = ""
    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal vNewValue As String)
            If _CanEdit = True Then
                _Title = vNewValue
            End If
        End Set
    End Property

    Private _Desc As String = ""
    <System.ComponentModel.Browsable(False)> _
    Public Property Description() As String
        Get
            Return _Desc
        End Get
        Set(ByVal vNewValue As String)
            If _CanEdit = True Then
                _Desc = vNewValue
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stays sp_Other until a load reads spType.
    ''' </summary>
    Private _SPType As SPTypes = SPTypes.sp_Other
    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property SPType() As SPTypes
        Get
            Return _SPType
        End Get
        Set(ByVal vNewValue As SPTypes)
            If _CanEdit = True Then
                _SPType = vNewValue
            End If
        End Set
    End Property

    ''' <summary>
    ''' Major and Minor default to 1 and 0 until a load reads spMajor and spMinor.
    ''' </summary>
    Private _Major As Int32 = 1
    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property Major() As Integer
        Get
            Return _Major
        End Get
        Set(ByVal vNewValue As Integer)
            If _CanEdit = True Then
                _Major = vNewValue
            End If
        End Set
    End Property
    Private _Minor As Int32 = 0
    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property Minor() As Int32
        Get
            Return _Minor
        End Get
        Set(ByVal vNewValue As Integer)
            If _CanEdit = True Then
                _Minor = vNewValue
            End If
        End Set
    End Property


#End Region

End Class
End Namespace
