' Keeps the menus of one configuration in a collection keyed by menu name and keeps them in step
' with the database through Data.ConfigDB. Load first records the configuration key and load mode.
' When asked to fill, it builds one Menu per row, hooks that Menu's error and verbose events to
' this list's events and adds it. AddMenu and RemoveMenu change the database and the collection
' together. Save writes every menu in the collection, updating rows that exist and inserting the
' rest. MarkItems and DeleteMarks form a two-step sweep: after everything is marked, any menu
' still marked when DeleteMarks runs is deleted. Failures are reported through MenuListError
' rather than thrown, except inside Save.
Imports beldaVan.Core
Imports beldaVan.Core.Support
Imports System.ComponentModel
Imports Microsoft.ApplicationBlocks.ExceptionManagement


Namespace Configuration
    Public Class MenuList
        Inherits SysBaseCollection
        Public Event MenuListError(ByVal sender As Object, ByVal e As IEventable)
        ''' <summary>
        ''' Raised by Load after each row. Record and Total are both zero-based, so the last event
        ''' of a run has Record equal to Total.
        ''' </summary>
        Public Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)

        Private _ID As Integer
        ''' <summary>
        ''' AddMenu reads Parent.PortalID for each new menu, so Parent must be assigned before
        ''' AddMenu is called.
        ''' </summary>
        <Browsable(False)> Public Parent As Configuration
        ''' <summary>
        ''' Remembers whether the last Load filled the collection, so that Reload repeats the same
        ''' mode.
        ''' </summary>
        Private _DeepLoad As Boolean
        Private _CanEdit As Boolean
        Private _ConnectionString As String

        ''' <summary>
        ''' Each Menu created by Load or AddMenu has its events hooked to these methods. They
        ''' re-raise the menu's event with the menu as sender, so one handler on the list hears from
        ''' every item.
        ''' </summary>
        Private Sub SendMenuListVerbose(ByVal sender As Object, ByRef e As IEventable)
            RaiseEvent VerboseEvent(sender, e)
        End Sub

        Private Sub SendMenuListError(ByVal sender As Object, ByVal e As IEventable)
            RaiseEvent MenuListError(sender, e)
        End Sub

        Private Sub SendProgress(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
            RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
        End Sub

        Public Sub New(ByVal aConnection As String)
            MyBase.New()
            _ConnectionString = aConnection
        End Sub

#Region "Properties"

        <Browsable(False)> _
        Public Property ConfigID() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal Value As Integer)
                _ID = Value
            End Set
        End Property

        <Browsable(False)> _
        Friend Property DeepLoad() As Boolean
            Get
                Return _DeepLoad
            End Get
            Set(ByVal Value As Boolean)
                _DeepLoad = Value
            End Set
        End Property

        <Browsable(False)> _
         Friend Property CanEdit() As Boolean
            Get
                Return _CanEdit
            End Get
            Set(ByVal Value As Boolean)
                _CanEdit = Value
            End Set
        End Property

        <Browsable(False)> _
        Public Property ConnectionString() As String
            Get
                Return _ConnectionString
            End Get
            Set(ByVal Value As String)
                _ConnectionString = Value
            End Set
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Writes every menu in the collection under this list's configuration key. It returns
        ''' False only when the connection string is empty; otherwise the result stays True.
        ''' </summary>
        Public Function Save() As Boolean
            Dim tmpMenu As Menu
            Dim ConfigDB As Data.ConfigDB
            Save = True

            If _ConnectionString.Length = 0 Then
                RaiseEvent MenuListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set"))
                Return False
            Else
                ConfigDB = New Data.ConfigDB(_ConnectionString)
                Dim rdConfigMenu As SqlClient.SqlDataReader
                For Each tmpMenu In Me
                    ' Looks up the menu's stored row by its ID to decide between update and
                    ' insert. A menu whose ID matches no row, such as one never saved, is
                    ' inserted.
                    rdConfigMenu = ConfigDB.GetSingleConfigMenu(tmpMenu.ID)

                    Try
                        If rdConfigMenu.Read Then 'Update the Menu
                            ' Passes the list's _ID as the configuration, so each menu is saved
                            ' under the configuration this list was loaded for.
                            ConfigDB.UpdateConfigMenu(tmpMenu.ID, _ID, tmpMenu.PortalID, tmpMenu.Title, tmpMenu.Name, tmpMenu.GroupName, tmpMenu.imgMenu, tmpMenu.urlMenu, tmpMenu.UserDataString, tmpMenu.Description, tmpMenu.Release, tmpMenu.ConfigFileID)
                        Else ' Add the Menu
                            ' Stores the new key in the menu, so a later Save finds the row and
                            ' updates it instead of inserting it again.
                            tmpMenu.ID = ConfigDB.AddConfigMenu(_ID, tmpMenu.PortalID, tmpMenu.Title, tmpMenu.Name, tmpMenu.GroupName, tmpMenu.imgMenu, tmpMenu.urlMenu, tmpMenu.UserDataString, tmpMenu.Description, tmpMenu.Release, tmpMenu.ConfigFileID)
                        End If
                    Finally
                        ' There is no Catch here, so an exception from the update or insert leaves
                        ' Save and reaches the caller. The Finally still closes the reader first.
                        If Not rdConfigMenu Is Nothing Then rdConfigMenu.Close()
                    End Try
                    rdConfigMenu = Nothing
                Next
            End If
        End Function

        ''' <summary>
        ''' First step of the sweep. It sets Mark on every menu so that the caller can clear it on
        ''' the menus to keep before DeleteMarks runs. It always returns True.
        ''' </summary>
        Public Function MarkItems() As Boolean
            Dim tmpMenu As Menu
            For Each tmpMenu In Me
                tmpMenu.Mark = True
            Next
            tmpMenu = Nothing
            Return True
        End Function

        ''' <summary>
        ''' Deletes each menu still marked, both from the database and from the collection, through
        ''' RemoveMenu. The result is always True; failures only raise MenuListError.
        ''' </summary>
        Public Function DeleteMarks() As Boolean
            Dim tmpMenu As Menu
            For Each tmpMenu In Me
                If tmpMenu.Mark Then
                    ' RemoveMenu returns False only when the connection string is empty, so this
                    ' error is raised only in that case.
                    If Not RemoveMenu(tmpMenu.ID) Then
                        RaiseEvent MenuListError(Me, New DbaseEventArgs("DeleteMarks", EventArgType.Message, EventLogEntryType.Error, "Failed to remove the Menu from the system"))
                    End If
                End If
            Next
            tmpMenu = Nothing
            Return True
        End Function

        ''' <summary>
        ''' Linear scan by ID that returns the first match and hands it back through retMenu. An ID
        ''' of 0 never matches, so unsaved menus are not found this way.
        ''' </summary>
        Public Function MenuExist(ByVal ID As Integer, Optional ByRef retMenu As Menu = Nothing) As Boolean
            Dim tmpMenu As Menu
            For Each tmpMenu In Me
                If tmpMenu.ID = ID And ID <> 0 Then
                    retMenu = tmpMenu
                    Return True
                End If
            Next
            ' On a miss, retMenu is cleared and the function returns its default False.
            retMenu = Nothing
        End Function

        ''' <summary>
        ''' Same scan by Name. The name is also the key each menu is added under.
        ''' </summary>
        Public Function MenuExist(ByVal Name As String, Optional ByRef retMenu As Menu = Nothing) As Boolean
            Dim tmpMenu As Menu
            For Each tmpMenu In Me
                If tmpMenu.Name = Name Then
                    retMenu = tmpMenu
                    Return True
                End If
            Next
            retMenu = Nothing
        End Function

        ''' <summary>
        ''' Deletes a menu's row and drops it from the collection. It returns True whenever the
        ''' connection string is set, even if the menu was not in the collection.
        ''' </summary>
        Public Function RemoveMenu(ByVal id As Integer) As Boolean
            Dim tmpMenu As Menu
            If _ConnectionString.Length = 0 Then
                RaiseEvent MenuListError(Me, New DbaseEventArgs("RemoveMenu", EventArgType.Message, EventLogEntryType.Error, "Connection string not set"))
                Return False
            Else
                Dim ConfigDB As New beldaVan.Data.ConfigDB(_ConnectionString)
                If MenuExist(id, tmpMenu) Then
                    ConfigDB.DeleteConfigMenu(tmpMenu.ID)
                    ' The collection is keyed by menu name, as Load and AddMenu add it, so removal
                    ' uses Name rather than ID.
                    Remove(tmpMenu.Name)
                Else
                    ' A menu that is not in the collection still has its row deleted by the given
                    ' id before the error is raised.
                    ConfigDB.DeleteConfigMenu(id)
                    RaiseEvent MenuListError(Me, New DbaseEventArgs("RemoveMenu", EventArgType.Message, EventLogEntryType.Error, "Menu does not exist"))
                End If
                Return True
            End If
        End Function

        ''' <summary>
        ''' Creates a menu row named Name and adds the menu to the collection. If the name already
        ''' exists, nothing changes and the function returns False.
        ''' </summary>
        Public Function AddMenu(ByVal Name As String, ByRef aMenu As Menu) As Boolean
            If _ConnectionString.Length = 0 Then
                RaiseEvent MenuListError(Me, New DbaseEventArgs("AddMenu", EventArgType.Message, EventLogEntryType.Error, "Connection string not set"))
                Return False
            Else
                If Not MenuExist(Name) Then
                    Dim ConfigDB As New beldaVan.Data.ConfigDB(_ConnectionString)
                    ' aMenu is ByRef, so a menu created here is handed back to the caller. A menu
                    ' the caller passes in keeps its other settings and is used for the insert.
                    If aMenu Is Nothing Then aMenu = New Menu(_ConnectionString)
                    Try
                        AddHandler aMenu.MenuError, AddressOf SendMenuListError
                        AddHandler aMenu.VerboseEvent, AddressOf SendMenuListVerbose
                        aMenu.Name = Name
                        ' -1 is Visual Basic's numeric True, so new menus start released.
                        aMenu.Release = -1
                        aMenu.ConfigID = _ID
                        ' If Parent is Nothing, this throws, and the Catch reports the error and
                        ' unhooks the events, so the function returns False.
                        aMenu.PortalID = Parent.PortalID
                        aMenu.ID = ConfigDB.AddConfigMenu(_ID, aMenu.PortalID, aMenu.Title, aMenu.Name, aMenu.GroupName, aMenu.imgMenu, aMenu.urlMenu, aMenu.UserDataString, aMenu.Description, aMenu.Release, aMenu.ConfigFileID)
                        ' Loads the menu again by its new key after the insert, before it is added
                        ' to the collection.
                        aMenu.Load(aMenu.ID)
                        ' A failed Add detaches the handlers, so the menu no longer reports
                        ' through this list, and the function returns False. Only a successful Add
                        ' returns True.
                        If Not Add(aMenu, aMenu.Name) Then
                            RaiseEvent MenuListError(Me, New DbaseEventArgs("AddModuleDef", EventArgType.Message, EventLogEntryType.Error, "Unable to add menu item"))
                            RemoveHandler aMenu.MenuError, AddressOf SendMenuListError
                            RemoveHandler aMenu.VerboseEvent, AddressOf SendMenuListVerbose
                        Else
                            Return True
                        End If
                    Catch ex As Exception
                        ExceptionManager.Publish(ex)
                        RaiseEvent MenuListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load menu item", ex.Message & ex.StackTrace & vbNewLine & beldaVan.Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
                        RemoveHandler aMenu.MenuError, AddressOf SendMenuListError
                        RemoveHandler aMenu.VerboseEvent, AddressOf SendMenuListVerbose
                    End Try
                End If
            End If
        End Function

        ''' <summary>
        ''' Repeats the last Load with the stored configuration key and fill flag.
        ''' </summary>
        Public Function Reload() As Boolean
            Return Load(_ID, _DeepLoad)
        End Function

        ''' <summary>
        ''' Clears the collection and records ConfigID and the fill flag. Without FillObject it
        ''' stops there and returns True with an empty collection. With it, each menu row of the
        ''' configuration becomes a Menu.
        ''' </summary>
        Public Function Load(ByVal ConfigID As Integer, Optional ByVal FillObject As Boolean = False) As Boolean
            Dim aSPDef As Menu
            Dim ConfigDB As beldaVan.Data.ConfigDB
            Dim dsSPDaoList As DataSet
            Dim RowCount As Integer
            If _ConnectionString.Length = 0 Then
                RaiseEvent MenuListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set"))
                Return False
            Else
                ' The collection is cleared before anything else, so even a fill that fails
                ' partway leaves only the menus added in this run.
                ResetCollection()
                _ID = ConfigID
                _DeepLoad = FillObject
                If FillObject = False Then
                    Return True
                Else
                    Try
                        ConfigDB = New beldaVan.Data.ConfigDB(_ConnectionString)
                        dsSPDaoList = ConfigDB.GetConfigMenuDS(ConfigID, -1)
                        If dsSPDaoList.Tables(0).Rows.Count > 0 Then
                            For RowCount = 0 To dsSPDaoList.Tables(0).Rows.Count - 1
                                Try
                                    aSPDef = New Menu(_ConnectionString)
                                    AddHandler aSPDef.MenuError, AddressOf SendMenuListError
                                    AddHandler aSPDef.VerboseEvent, AddressOf SendMenuListVerbose

                                    ' Each row is handled in its own Try. A row that fails to
                                    ' load, fails to add or throws is reported, its handlers are
                                    ' removed, and the loop moves on to the next row.
                                    If aSPDef.Load(dsSPDaoList.Tables(0).Rows(RowCount)) Then
                                        If Not Add(aSPDef, aSPDef.Name) Then
                                            RaiseEvent MenuListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to add menu item"))
                                            RemoveHandler aSPDef.MenuError, AddressOf SendMenuListError
                                            RemoveHandler aSPDef.VerboseEvent, AddressOf SendMenuListVerbose
                                        End If
                                    Else
                                        RaiseEvent MenuListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load menu item"))
                                        RemoveHandler aSPDef.MenuError, AddressOf SendMenuListError
                                        RemoveHandler aSPDef.VerboseEvent, AddressOf SendMenuListVerbose
                                    End If
                                Catch ex As Exception
                                    ExceptionManager.Publish(ex)
                                    RaiseEvent MenuListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load menu item", ex.Message & ex.StackTrace & vbNewLine & beldaVan.Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
                                    RemoveHandler aSPDef.MenuError, AddressOf SendMenuListError
                                    RemoveHandler aSPDef.VerboseEvent, AddressOf SendMenuListVerbose
                                    Err.Clear()
                                End Try
                                ' With three rows, this raises (0, 2), (1, 2) and (2, 2). The
                                ' event fires for failed rows as well.
                                RaiseEvent ProgressEvent(Me, "", RowCount, dsSPDaoList.Tables(0).Rows.Count - 1)

                            Next RowCount
                        End If
                        dsSPDaoList = Nothing
                        Return True
                    Catch ex As Exception
                        ExceptionManager.Publish(ex)
                        RaiseEvent MenuListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load sp list", ex.Message & ex.StackTrace & vbNewLine & beldaVan.Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
                        Err.Clear()
                    End Try
                End If
            End If
        End Function

#End Region

#Region "Properties"

        ''' <summary>
        ''' Looks up EnumValue in _Value and uses the result to index _Items. A key that is absent,
        ''' or any exception during the lookup, gives Nothing instead of an error.
        ''' </summary>
        <Browsable(False)> _
        Public Default ReadOnly Property Menu(ByVal EnumValue As Integer) As SP
            Get
                Try
                    If _Value.ContainsKey(EnumValue) Then
                        Return _Items(_Value(EnumValue))
                    Else
                        Return Nothing
                    End If
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property

#End Region
        ''' <summary>
        ''' Reports the item count; with three menus, it returns "beldaVan Menu Collection - Menu
        ''' Count:3".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return "beldaVan Menu Collection - Menu Count:" & CStr(Count)
        End Function
    End Class

End Namespace
