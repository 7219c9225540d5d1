' Rebuilds the in-memory list of user stored procedures from the live database and reconciles it
' with the saved configuration for one config ID. LoadSPs first reads the saved configuration
' entries. It then reads each procedure's source from sysobjects and syscomments and joins the
' split text chunks into one StoredProcedure per name, taking version numbers and ID from the
' saved entry when one exists. With Sync set, it walks each scanned procedure's table names,
' adding or updating configuration records and table links and setting ChangeMinor or ChangeMajor.
' Finally it reports, and optionally deletes, saved entries whose procedure is gone from the
' database.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports PriteLix.Support.DBConvertNulls

Partial Public Class BaseClass

#Region "Declarations"

#End Region

#Region "Methods . . ."

#Region "Public"
  ''' <summary>
  ''' Returns True only when the whole pass finishes; an empty connection string or any exception
  ''' leaves the result False.
  ''' </summary>
  Public Function LoadSPs(ByVal aConfigID As Integer, Optional ByVal ClearMissingSPs As Boolean = False, Optional ByVal Sync As Boolean = False) As Boolean

    Dim TableIndex As Integer
    Dim dvSP As DataView
    Dim dvConfigSP As DataView
    Dim i As Integer
    Dim iLink As Integer
    Dim strSPLast As String = ""
    Dim strTable As String
    Dim ds1 As DataSet
    Dim strSQL As String
    Dim ds As DataSet
    Dim sp As StoredProcedure
    Dim dsLinks As DataSet
    Dim Major As Integer
    Dim Minor As Integer

    ' Nothing is read or reset when there is no connection string, so the earlier _SPNames and
    ' _SPValues survive this early exit.
    If _ConnectionString.Length = 0 Then
      SendMsgError(Me, New QuickPackEventArgs("Connection String is blank"))
      LoadSPs = False
      Exit Function
    End If

    ' A zero or negative aConfigID keeps the current _ConfigID, so callers can pass 0 to reuse the
    ' last configuration.
    If aConfigID > 0 Then _ConfigID = aConfigID

    ' Both lookups are rebuilt on every call so procedures dropped from the database do not
    ' linger; _SPNames maps a procedure name to its 1-based position in _SPValues.
    _SPNames = New Hashtable
    _SPValues = New Collection

    Try
      SetConnection()
      ds1 = objConfig.GetConfigSPDS(_ConfigID) ' GET DATASET OF CONFIGURATION STORED PROCEDURES

      ' With no saved entries the view stays Nothing, and every procedure below gets version 1.0
      ' and ID 0.
      If Not ds1.Tables(0) Is Nothing AndAlso ds1.Tables(0).Rows.Count > 0 Then
        dvConfigSP = New DataView(ds1.Tables(0))
      Else
        dvConfigSP = Nothing
      End If

      ' Type 'P' with category 0 selects user procedures only; ordering by id, number and colid
      ' keeps each procedure's syscomments chunks together and in order, which the concatenation
      ' below depends on.
      strSQL = "SELECT UPPER(sysobjects.name) AS SPName, syscomments.text, sysobjects.id " & _
            "FROM sysobjects INNER JOIN syscomments ON sysobjects.id = syscomments.id WHERE (sysobjects.type = 'P') AND (sysobjects.category = 0) " & _
            "ORDER BY sysobjects.id, syscomments.number, syscomments.colid;"
      ds = objConfig.GetSQLPassThroughDS(strSQL, Nothing)

      If ds.Tables(0).Rows.Count <> 0 Then
        i = 0
        For TableIndex = 0 To ds.Tables(0).Rows.Count - 1
          SendProgress(TableIndex, "Loading stored procedures", ds.Tables(0).Rows.Count - 1, False)
          ' A row with the same name as the previous row is a further chunk of the same procedure,
          ' so its text is appended instead of creating a new entry.
          If strSPLast = ds.Tables(0).Rows(TableIndex).Item("SPName") Then
            ' The hashtable gives the Collection index, e.g. the third procedure added maps to 3,
            ' and _SPValues(3) returns that StoredProcedure.
            sp = CType(_SPValues(_SPNames(CStr(ds.Tables(0).Rows(TableIndex).Item("SPName")))), StoredProcedure)
            sp.Text = sp.Text & CStr(ds.Tables(0).Rows(TableIndex).Item("text"))
          Else
            sp = New StoredProcedure(ds.Tables(0).Rows(TableIndex).Item("SPName"))

            'This section is responsible for reading thier last saved state or creating a whole new
            'config entry if one is not present
            If Not dvConfigSP Is Nothing Then
              dvConfigSP.RowFilter = "Name='" & ds.Tables(0).Rows(TableIndex).Item("SPName") & "'"
              ' No saved row means the procedure is new to this configuration: version 1.0 with ID
              ' 0, and ID 0 later tells the sync step to insert a record.
              Select Case dvConfigSP.Count
                Case 0
                  sp.Major = 1
                  sp.Minor = 0
                  sp.ID = 0
                Case Else
                  'Load data from database - master in case of a conflict
                  sp.Major = CType(dvConfigSP(0).Item("spMajor"), Integer)
                  sp.Minor = CType(dvConfigSP(0).Item("spMinor"), Integer)
                  sp.ID = CType(dvConfigSP(0).Item("IDConfigSP"), Integer)
              End Select
              'In the case of a new stack item, there will not be any revision items
              'hence there is no revision entries

              dvConfigSP.RowFilter = ""
            Else
              sp.Major = 1
              sp.Minor = 0
              sp.ID = 0
            End If

            sp.Text = ds.Tables(0).Rows(TableIndex).Item("text")

            ' Set the collection value with same key value
            _SPValues.Add(sp, ds.Tables(0).Rows(TableIndex).Item("SPName"), Nothing, Nothing)
            ' Add value to hashtable
            _SPNames.Add(CStr(ds.Tables(0).Rows(TableIndex).Item("SPName")), _SPValues.Count)
          End If
          ' Remembers this row's name so the next row can be recognised as a continuation chunk.
          strSPLast = ds.Tables(0).Rows(TableIndex).Item("SPName")
        Next

        '******************************
        If Sync Then
          ' _TableHash is read below, keyed by lower-case table name and giving the
          ' configuration's table ID.
          FillConfigTables()
          i = 0
          For Each strSPLast In _SPNames.Keys
            i = i + 1
            SendProgress(i, "Scanning stored procedures for table changes", _SPNames.Keys.Count, False)

            ' Only procedures whose Scan property is True get their table links examined; the rest
            ' keep their existing links untouched.
            If CType(_SPValues(_SPNames(strSPLast)), StoredProcedure).Scan Then
              dsLinks = objConfig.GetConfigSPLinkTableDS(CType(_SPValues(_SPNames(strSPLast)), StoredProcedure).ID, True)

              If Not dsLinks.Tables(0) Is Nothing AndAlso dsLinks.Tables(0).Rows.Count > 0 Then
                dvSP = New DataView(dsLinks.Tables(0))
              Else
                dvSP = Nothing
              End If

              ' Table names are lower-cased before lookup, so they match regardless of how they
              ' are cased in the procedure.
              For Each strTable In CType(_SPValues(_SPNames(strSPLast)), StoredProcedure).Table.Keys
                If _TableHash.ContainsKey(strTable.ToLower) = True Then
                  'Table Exists
                  TableIndex = CInt(_TableHash.Item(strTable.ToLower)) 'Unique table ID
                  Major = CType(_SPValues(_SPNames(strSPLast)), StoredProcedure).Major
                  Minor = CType(_SPValues(_SPNames(strSPLast)), StoredProcedure).Minor
                  ' Without any saved link rows, the procedure gets a configuration record (if its
                  ' ID is still 0) and a new active link to this table, and the minor revision
                  ' flag is set.
                  If Not dvSP Is Nothing Then
                    dvSP.RowFilter = "Name='" & strSPLast & "'"
                    Select Case dvSP.Count
                      Case 0
                        ChangeMinor = True
                        If CType(_SPValues(_SPNames(strSPLast)), StoredProcedure).ID = 0 Then
                          CType(_SPValues(_SPNames(strSPLast)), StoredProcedure).ID = objConfig.AddConfigSP(_ConfigID, strSPLast, strSPLast, ParseType(strSPLast), Major, Minor, "", CompressZLibText(CType(_SPValues(_SPNames(strSPLast)), StoredProcedure).Text, Xceed.Compression.CompressionMethod.Deflated64, Xceed.Compression.CompressionLevel.Highest))
                        End If
                        objConfig.AddConfigSPLink(TableIndex, CType(_SPValues(_SPNames(strSPLast)), StoredProcedure).ID, 0, 1)

                        'Update procedure id with new SP's id,  sp.Text holds value of new procedure text
                      Case Else
                        'Load data from database - master in case of a conflict
                        If CType(_SPValues(_SPNames(strSPLast)), StoredProcedure).Text <> CStr(DecompressZLibText(CDBNull(dvSP(0).Item("spBody"), DBDataTypes.DBString))) Then
                          ChangeMajor = True
                          objConfig.UpdateConfigSP(CType(dvSP(0).Item("ConfigSPID"), Integer), _ConfigID, dvSP(0).Item("Title"), strSPLast, dvSP(0).Item("spType"), Major + 1, Minor, dvSP(0).Item("Description"), CompressZLibText(CType(_SPValues(_SPNames(strSPLast)), StoredProcedure).Text, Xceed.Compression.CompressionMethod.Deflated64, Xceed.Compression.CompressionLevel.Highest))

                        End If
                        ' The first matching link is kept and re-marked active with the value 1,
                        ' which protects it from the orphan cleanup that follows the table loop.
                        objConfig.UpdateConfigSPLink(CType(dvSP(0).Item("IDConfigSPLink"), Integer), TableIndex, CType(dvSP(0).Item("ConfigSPID"), Integer), CType(dvSP(0).Item("Force"), Integer), 1)
                        If dvSP.Count > 1 Then
                          For iLink = 1 To dvSP.Count - 1
                            'Clean up duplicate linkage entries
                            objConfig.DeleteConfigSPLink(CType(dvSP(iLink).Item("IDConfigSPLink"), Integer))
                          Next
                        End If
                    End Select
                    dvSP.RowFilter = ""
                  Else
                    'No SP in view - and we found table in stored procedure above, hence add link and new procedure
                    ChangeMinor = True
                    If CType(_SPValues(_SPNames(strSPLast)), StoredProcedure).ID = 0 Then
                      CType(_SPValues(_SPNames(strSPLast)), StoredProcedure).ID = objConfig.AddConfigSP(_ConfigID, strSPLast, strSPLast, ParseType(strSPLast), Major, Minor, "", CompressZLibText(CType(_SPValues(_SPNames(strSPLast)), StoredProcedure).Text, Xceed.Compression.CompressionMethod.Deflated64, Xceed.Compression.CompressionLevel.Highest))
                    End If
                    objConfig.AddConfigSPLink(TableIndex, CType(_SPValues(_SPNames(strSPLast)), StoredProcedure).ID, 0, 1)
                  End If
                Else
                  'Ignore Tables ==> Not in configuration - or Non-Named Table
                  If strTable.Length <> 0 Then SendMsgInfo(Me, New QuickPackEventArgs("Table not found in configuration: " & strTable))
                End If
              Next

              'Clean up orhpan links that have not been activated by the scan procedure
              objConfig.DeleteConfigSPLinkOff(CType(_SPValues(_SPNames(strSPLast)), StoredProcedure).ID)
            End If
          Next
        End If
        '******************************

        If Not ds1 Is Nothing Then
          ' The view now points at the live procedure list so each saved entry can be checked
          ' against it by name.
          dvConfigSP = New DataView(ds.Tables(0))
          'Scan for spurious stored procedures in the database
          For i = 0 To ds1.Tables(0).Rows.Count - 1
            SendProgress(i, "Searching for mis-linked stored procedures", ds1.Tables(0).Rows.Count - 1, False)
            dvConfigSP.RowFilter = "SPName='" & ds1.Tables(0).Rows(i).Item("Name") & "'"
            If dvConfigSP.Count = 0 Then
              ' Entries are reported either way but deleted only when ClearMissingSPs is True.
              If ClearMissingSPs Then
                objConfig.DeleteConfigSP(CType(ds1.Tables(0).Rows(i).Item("IDConfigSP"), Integer))
              End If
              SendMsgInfo(Me, New QuickPackEventArgs(CStr("Stored Procedure not found in database: " & ds1.Tables(0).Rows(i).Item("Name"))))
            End If
            dvConfigSP.RowFilter = ""
          Next
        End If

      Else
        ' No live procedures at all: every saved entry counts as missing, and each is deleted when
        ' ClearMissingSPs is set.
        If Not ds1 Is Nothing Then

          'Remove any stored procedures not found in recent stored procedures
          '(sinec there are no current ones)
          SendMsgInfo(Me, New QuickPackEventArgs("No Stored Procedures not found in database - clearing list"))

          For i = 0 To ds1.Tables(0).Rows.Count - 1
            If ClearMissingSPs Then
              objConfig.DeleteConfigSP(CType(ds1.Tables(0).Rows(i).Item("IDConfigSP"), Integer))
            End If
          Next
        End If
      End If

      ds = Nothing
      LoadSPs = True

    Catch ex As Exception
      ' The error is published and raised as an event rather than rethrown, so callers see only
      ' the False result and the message.
      ExceptionManager.Publish(ex)
      SendMsgError(Me, New QuickPackEventArgs(ex))
    End Try

  End Function
  Public Delegate Sub msgErrorEventHandler(ByVal sender As Object, ByVal e As QuickPackEventArgs)

  Public Delegate Sub msgInfoEventHandler(ByVal sender As Object, ByVal e As QuickPackEventArgs)

  ''' <summary>
  ''' Cancel is ByRef so a handler can write back a request to stop the running loop.
  ''' </summary>
  Public Delegate Sub ProgressEventEventHandler(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)

  Public Delegate Sub SetStatusStepEventHandler(ByVal index As Integer, ByVal OverrideTitle As String)
#End Region

#End Region

End Class
