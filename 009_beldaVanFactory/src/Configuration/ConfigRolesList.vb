' Holds the configuration roles that belong to one configuration, keyed by role code, and keeps
' them in step with the database through ConfigDB. Load clears the list and rebuilds it from a
' DataSet, one ConfigRoles per row. AddRole and RemoveRole write to the database first and then
' change the list, and RemoveRole also removes the role's tree node. Save and SaveRole update a
' role if its row already exists and insert it if not. Each role held in the list has its error
' and verbose events forwarded through this list's own events, so callers subscribe once, here.
Imports beldaVan.Data
Imports beldaVan.Core
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks
Namespace Configuration
Public Class ConfigRolesList
  Inherits SysBaseCollection
  'This class is used to load one or more roles
  #Region "Members"
  #End Region

  #Region "Event definitions"
  ''' <summary>
  ''' Raised again for any role whose verbose event fires while that role is wired to this list; e
  ''' is passed by reference so a handler can replace it.
  ''' </summary>
  Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)
  ''' <summary>
  ''' Carries both this list's own failures and the error events forwarded from its roles.
  ''' </summary>
  Public Event ConfigRolesListError(ByVal sender As Object, ByVal e As IEventable)
  ''' <summary>
  ''' Raised once per row during Load; Record is the zero-based row index and Total is the last
  ''' index, not the row count.
  ''' </summary>
  Public Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)

  ''' <summary>
  ''' Handler attached to each role's VerboseEvent; it lets the role's events surface as this list's
  ''' events.
  ''' </summary>
  Private Sub SendConfigRolesListVerbose(ByVal sender As Object, ByRef e As IEventable)
    RaiseEvent VerboseEvent(sender, e)
  End Sub

  Private Sub SendConfigRolesListError(ByVal sender As Object, ByVal e As IEventable)
    RaiseEvent ConfigRolesListError(sender, e)
  End Sub

  Private Sub SendProgress(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
    RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
  End Sub
  #End Region

  #Region "Constructor"
  ''' <summary>
  ''' The connection string is only stored here, and Load, Save and SaveRole fail with an error
  ''' event while it is empty.
  ''' </summary>
  Public Sub New(ByVal aConnection As String)
    _ConnectionString = aConnection
  End Sub
  #End Region

  #Region "Member Properties"
  Private _ID As Integer
  <System.ComponentModel.Browsable(False)> Public Property PortalID() As Integer
    Get
      Return _ID
    End Get
    Set(ByVal Value As Integer)
      _ID = Value
    End Set
  End Property

  ''' <summary>
  ''' Tree node that holds the role nodes; RemoveRole removes a role's node from its Items, so it
  ''' must be set before roles are removed.
  ''' </summary>
  <System.ComponentModel.Browsable(False)> Public Node As Xceed.SmartUI.Controls.TreeView.Node

  <System.ComponentModel.Browsable(False)> Public Parent As beldaVan.Factory.Configuration.Configuration

  Private _CanEdit As Boolean
  <System.ComponentModel.Browsable(False)> Friend Property CanEdit() As Boolean
    Get
      Return _CanEdit
    End Get
    Set(ByVal Value As Boolean)
      _CanEdit = Value
    End Set
  End Property

  Private _ConnectionString As String
  <System.ComponentModel.Browsable(False)> Public Property ConnectionString() As String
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
  ''' Inserts the given role into the database, keeps the new ID on it and adds it to the list under
  ''' its RolesCode. It returns True once the database gives a nonzero ID, even if the in-memory add
  ''' then fails. It returns False when the ID is 0 or an exception occurs.
  ''' </summary>
  Public Function AddRole(ByRef aRole As ConfigRoles) As Boolean
    Try
      Dim cDB As ConfigDB = New ConfigDB(_ConnectionString)
      aRole.CanEdit = True
      ' The database insert comes first, so a role reaches the list only after it has a stored ID.
      aRole.ID = cDB.AddConfigRoles(aRole.ConfigID, aRole.RolesCode, aRole.RolesName, aRole.Description, aRole.Release)
      If aRole.ID <> 0 Then
        aRole.Parent = Me
        AddHandler aRole.ConfigRolesError, AddressOf SendConfigRolesListError
        AddHandler aRole.VerboseEvent, AddressOf SendConfigRolesListVerbose
        ' Add is keyed by RolesCode, so a role whose code is already in the list fails here. Its
        ' event wiring is then undone, but its database row stays.
        If Not Add(aRole, aRole.RolesCode) Then
          RaiseEvent ConfigRolesListError(Me, New DbaseEventArgs("AddRole", EventArgType.Message, EventLogEntryType.Error, "Unable to add configuration role", ""))
          RemoveHandler aRole.ConfigRolesError, AddressOf SendConfigRolesListError
          RemoveHandler aRole.VerboseEvent, AddressOf SendConfigRolesListVerbose
        End If
        Return True
      End If
    Catch ex As Exception
      ExceptionManagement.ExceptionManager.Publish(ex)
      RaiseEvent ConfigRolesListError(Me, New DbaseEventArgs("AddRole", EventArgType.Message, EventLogEntryType.Error, "Unable to add configuration role", ex.Message & ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)))
      Err.Clear()
    End Try
  End Function

  ''' <summary>
  ''' Builds a new role from the given values and inserts it with an empty description and release
  ''' 1. It then copies the same values onto the object, because only the ID comes back from the
  ''' database.
  ''' </summary>
  Public Function AddRole(ByVal ConfigID As Integer, ByVal tRoleCode As String, ByVal tRoleName As String) As Boolean
    Try
      Dim cDB As ConfigDB = New ConfigDB(_ConnectionString)
      Dim mRole As ConfigRoles = New ConfigRoles(_ConnectionString)
      mRole.CanEdit = True
      mRole.ID = cDB.AddConfigRoles(ConfigID, tRoleCode, tRoleName, "", 1)
      If mRole.ID <> 0 Then
        mRole.Parent = Me
        mRole.SetRolesCode(tRoleCode)
        mRole.RolesName = tRoleName
        mRole.SetConfig(ConfigID)
        ' Matches the release value 1 that was written to the database above.
        mRole.Release = True
        AddHandler mRole.ConfigRolesError, AddressOf SendConfigRolesListError
        AddHandler mRole.VerboseEvent, AddressOf SendConfigRolesListVerbose
        If Not Add(mRole, mRole.RolesCode) Then
          RaiseEvent ConfigRolesListError(Me, New DbaseEventArgs("AddRole", EventArgType.Message, EventLogEntryType.Error, "Unable to add configuration role", ""))
          RemoveHandler mRole.ConfigRolesError, AddressOf SendConfigRolesListError
          RemoveHandler mRole.VerboseEvent, AddressOf SendConfigRolesListVerbose
        End If
        Return True
      End If
    Catch ex As Exception
      ExceptionManagement.ExceptionManager.Publish(ex)
      RaiseEvent ConfigRolesListError(Me, New DbaseEventArgs("AddRole", EventArgType.Message, EventLogEntryType.Error, "Unable to add configuration role", ex.Message & ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)))
      Err.Clear()
    End Try
  End Function

  ''' <summary>
  ''' Finds the role by database ID, removes it from the list by its RolesCode, deletes its row and
  ''' removes its tree node. It returns True as soon as a matching ID is found, even if the list
  ''' removal fails and nothing is deleted. It returns False if no role has that ID.
  ''' </summary>
  Public Function RemoveRole(ByVal tIDRole As Integer) As Boolean
    Try
      For Each item As ConfigRoles In Me
        If item.ID = tIDRole Then
          ' The database row and the tree node are removed only after the list removal succeeds.
          If Remove(item.RolesCode) Then
            Dim cDB As ConfigDB = New ConfigDB(_ConnectionString)
            cDB.DeleteConfigRoles(item.ID)
            Node.Items.Remove(item.Node)
            RemoveHandler item.ConfigRolesError, AddressOf SendConfigRolesListError
            RemoveHandler item.VerboseEvent, AddressOf SendConfigRolesListVerbose
          Else
            RaiseEvent ConfigRolesListError(Me, New DbaseEventArgs("RemoveRole", EventArgType.Message, EventLogEntryType.Error, "Unable to remove role", ""))
          End If
          Return True
        End If
      Next
    Catch ex As Exception
      ExceptionManagement.ExceptionManager.Publish(ex)
      RaiseEvent ConfigRolesListError(Me, New DbaseEventArgs("RemoveRole", EventArgType.Message, EventLogEntryType.Error, "Unable to remove role", ex.Message & ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)))
      Err.Clear()
    End Try
  End Function

  ''' <summary>
  ''' Writes every role in the list to the database, updating a role whose ID already has a row and
  ''' inserting one that has none. After the connection check the result is True even when a role
  ''' fails. Failures show up only through the error event, and the loop stops at the first
  ''' exception.
  ''' </summary>
  Public Function Save() As Boolean
    Dim loop1 As Boolean = True
    If _ConnectionString.Length = 0 Then
      RaiseEvent ConfigRolesListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
      Return False
    End If
    Try
      Dim dEle As ConfigRoles
      Dim cDB As ConfigDB = New ConfigDB(_ConnectionString)
      Dim drdList As SqlClient.SqlDataReader
      For Each dEle In Me
        drdList = cDB.GetSingleConfigRoles(dEle.ID)
        If drdList.Read Then
          ' Release is a Boolean. CInt(True) is -1 in Visual Basic, so Math.Abs turns True into 1
          ' and False into 0 for the database.
          cDB.UpdateConfigRoles(dEle.ID, dEle.ConfigID, dEle.RolesCode, dEle.RolesName, dEle.Description, Math.Abs(CInt(dEle.Release)))
        Else
          ' An inserted role gets the newly generated ID, so the next save updates that row
          ' instead of inserting it again.
          dEle.ID = cDB.AddConfigRoles(dEle.ConfigID, dEle.RolesCode, dEle.RolesName, dEle.Description, Math.Abs(CInt(dEle.Release)))
        End If
        ' The reader is closed on each pass before the next query uses the same ConfigDB.
        drdList.Close()
      Next
    Catch ex As Exception
      ExceptionManagement.ExceptionManager.Publish(ex)
      RaiseEvent ConfigRolesListError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Unable to load configuration role", ex.Message & ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)))
      Err.Clear()
    End Try
    Return loop1
  End Function

  ''' <summary>
  ''' Saves a single role found by its RolesCode, using the same update-or-insert rule as Save. It
  ''' returns False when the code is not in the list, and True otherwise, even if an exception is
  ''' caught.
  ''' </summary>
  Public Function SaveRole(ByVal aRoleCode As String) As Boolean
    Dim loop1 As Boolean = True
    If _ConnectionString.Length = 0 Then
      RaiseEvent ConfigRolesListError(Me, New DbaseEventArgs("SaveRole", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
      Return False
    End If
    Try
      Dim cDB As ConfigDB = New ConfigDB(_ConnectionString)
      Dim drdList As SqlClient.SqlDataReader
      If IsExist(aRoleCode) Then
        Dim dEle As ConfigRoles = Me(aRoleCode)
        drdList = cDB.GetSingleConfigRoles(dEle.ID)
        If drdList.Read Then
          cDB.UpdateConfigRoles(dEle.ID, dEle.ConfigID, dEle.RolesCode, dEle.RolesName, dEle.Description, Math.Abs(CInt(dEle.Release)))
        Else
          dEle.ID = cDB.AddConfigRoles(dEle.ConfigID, dEle.RolesCode, dEle.RolesName, dEle.Description, Math.Abs(CInt(dEle.Release)))
        End If
        drdList.Close()
      Else
        loop1 = False
      End If
    Catch ex As Exception
      ExceptionManagement.ExceptionManager.Publish(ex)
      RaiseEvent ConfigRolesListError(Me, New DbaseEventArgs("SaveRole", EventArgType.Message, EventLogEntryType.Error, "Unable to load configuration role", ex.Message & ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)))
      Err.Clear()
    End Try
    Return loop1
  End Function

  ''' <summary>
  ''' Empties the list and then fills it with one ConfigRoles for each row that GetConfigRolesDS
  ''' returns for ConfigID. It returns False only when the connection string is empty or the outer
  ''' block throws. Rows that fail on their own are reported and skipped.
  ''' </summary>
  Public Function Load(ByVal ConfigID As Integer) As Boolean
    If _ConnectionString.Length = 0 Then
      RaiseEvent ConfigRolesListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
      Return False
    End If
    ' Roles loaded earlier are dropped, so calling Load twice does not leave duplicates.
    ResetCollection()
    _ID = PortalID
    Try
      Dim mDB As ConfigDB = New ConfigDB(_ConnectionString)
      Dim mDS As DataSet = mDB.GetConfigRolesDS(ConfigID)
      Dim ncount As Integer
      If mDS.Tables(0).Rows.Count > 0 Then
        For ncount = 0 To mDS.Tables(0).Rows.Count - 1
          Dim mRoles As ConfigRoles
          ' Each row has its own Try, so one bad row raises an error event and the loop goes on to
          ' the next row.
          Try
            mRoles = New ConfigRoles(_ConnectionString)
            mRoles.Parent = Me
            AddHandler mRoles.ConfigRolesError, AddressOf SendConfigRolesListError
            AddHandler mRoles.VerboseEvent, AddressOf SendConfigRolesListVerbose
            ' A role whose row fails to load, or that cannot be added, has its forwarded events
            ' unhooked so this list no longer relays them.
            If mRoles.Load(mDS.Tables(0).Rows(ncount)) Then
              If Not Add(mRoles, mRoles.RolesCode) Then
                RaiseEvent ConfigRolesListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to add configuration role", ""))
                RemoveHandler mRoles.ConfigRolesError, AddressOf SendConfigRolesListError
                RemoveHandler mRoles.VerboseEvent, AddressOf SendConfigRolesListVerbose
              End If
            Else
              RaiseEvent ConfigRolesListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load configuration role", ""))
              RemoveHandler mRoles.ConfigRolesError, AddressOf SendConfigRolesListError
              RemoveHandler mRoles.VerboseEvent, AddressOf SendConfigRolesListVerbose
            End If
          Catch ex As Exception
            ExceptionManagement.ExceptionManager.Publish(ex)
            RaiseEvent ConfigRolesListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load configuration role", ex.Message & ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)))
            RemoveHandler mRoles.ConfigRolesError, AddressOf SendConfigRolesListError
            RemoveHandler mRoles.VerboseEvent, AddressOf SendConfigRolesListVerbose
            Err.Clear()
          End Try
          ' For 5 rows this reports Record 0 to 4 with Total 4 each time. A listener that wants a
          ' percentage should use Record and Total + 1.
          RaiseEvent ProgressEvent(Me, "", ncount, mDS.Tables(0).Rows.Count - 1)
        Next
      End If
      mDS = Nothing
    Catch ex As Exception
      ExceptionManagement.ExceptionManager.Publish(ex)
      RaiseEvent ConfigRolesListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load configuration role", ex.Message & ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)))
      Err.Clear()
      ' Exit Function leaves the default Boolean in place, so Load returns False after an outer
      ' exception.
      Exit Function
    End Try
    Return True
  End Function
  #End Region

  #Region "Additional Properties"
  ''' <summary>
  ''' Looks up a role by its RolesCode. The key maps to an index in the base collection's item
  ''' store. An unknown code or any lookup error returns Nothing instead of throwing, so callers
  ''' must check for Nothing.
  ''' </summary>
  <System.ComponentModel.Browsable(False)> Public Default ReadOnly Property Roles(ByVal EnumValue As String) As ConfigRoles
    Get
      Try
        If _Value.ContainsKey(EnumValue) Then
          Return CType(_Items(_Value(EnumValue)), ConfigRoles)
        Else
          Return Nothing
        End If
      Catch ex As Exception
        Return Nothing
      End Try
    End Get
  End Property
  #End Region

  #Region "Object Overrides"
  ''' <summary>
  ''' The text includes the current number of roles in the list, which helps when debugging.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return "beldaVan Role Collection - Role Count:" & Me.Count
  End Function
  #End Region

End Class
End Namespace
