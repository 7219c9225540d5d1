' Keeps a section's data sets in either application state or the ASP.NET cache, loads them from
' SQL Server when they are absent, and builds global-type lists and lookups on top of them. The
' _CacheData setting picks the store for every method here: 0 stores nothing, -1 uses
' Parent.Application, and any other value uses Parent.Cache with an absolute expiry of that many
' minutes. Every entry is keyed as _Value, a colon, then a record ID or a text key, so the Store,
' Read and ClearCache methods must build keys the same way to find each other's entries. Readers
' hand back copies of stored data sets. Most methods publish exceptions through ExceptionManager
' instead of throwing, so a failure shows up as False, Nothing or the default result.
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Data
    Partial Public Class Section

#Region " Read and Write "
        ' Stores single dataset to the cache or local application
        Public Function StoreSection(ByRef aDataSet As DataSet, Optional ByVal onlyRecordID As Integer = 0, Optional ByVal UpdateIfPresent As Boolean = True) As Boolean
            ' Application state is checked even when the cache is the chosen store, so a missing
            ' Application stops every save.
            If Parent.Application Is Nothing Then Return False
            ' A _CacheData of 0 counts as success even though nothing is kept.
            If _CacheData = 0 Then Return True

            Try
                Dim tmpDataSet As DataSet = Nothing
                If onlyRecordID <> 0 Then
                    ' Reading into tmpDataSet here only tests for an existing entry; the variable
                    ' is overwritten right after.
                    If Not UpdateIfPresent AndAlso ReadSection(onlyRecordID, tmpDataSet) Then Return False
                    ' Clone copies only the table structure, so after the import the stored set
                    ' holds exactly one row.
                    tmpDataSet = aDataSet.Clone
                    Dim rView As New DataView(aDataSet.Tables(0))
                    rView.RowFilter = Me._IDField & "=" & onlyRecordID
                    ' rView(0) throws when no row matches the filter, which lands in the Catch and
                    ' makes the result False.
                    tmpDataSet.Tables(0).ImportRow(rView(0).Row)
                Else
                    If Not UpdateIfPresent AndAlso ReadSection(0, tmpDataSet) Then Return False
                    tmpDataSet = aDataSet.Copy
                End If
                ' What gets stored is tmpDataSet, a separate Clone or Copy, so later edits to
                ' aDataSet do not change what readers get.
                If _CacheData = -1 Then ' Application
                    Parent.Application.Add(Me._Value & ":" & onlyRecordID, tmpDataSet)
                Else ' Cache
                    ' Absolute expiry _CacheData minutes from now with no sliding window; e.g. 20
                    ' means the entry goes 20 minutes after this call whether or not it is read in
                    ' between.
                    Parent.Cache.Insert(Me._Value & ":" & onlyRecordID, tmpDataSet, Nothing, Date.Now.AddMinutes(Me._CacheData), TimeSpan.Zero)
                End If
                Return True
            Catch aex As Exception
                ExceptionManager.Publish(aex)
            End Try
        End Function

        ''' <summary>
        ''' Turns a reader into a data set, stores it under _Value:AlphaKey and returns it. An
        ''' aCacheType of -2, the default, means use _CacheData; other values pick the store for
        ''' this call only, with 0 meaning build the data set but store nothing. When
        ''' UpdateIfPresent is False and an entry exists, the cached copy is returned and the reader
        ''' is not read.
        ''' </summary>
        Public Function StoreOtherSections(ByVal AlphaKey As String, ByRef aSqlDataReader As SqlClient.SqlDataReader, Optional ByVal UpdateIfPresent As Boolean = True, Optional ByVal aCacheType As Integer = -2) As DataSet
            Dim ai As Integer
            Dim aDS As DataSet = Nothing
            Try
                ' Values above -2 keep aCacheType as given; -2 or below is replaced by _CacheData.
                If aCacheType > -2 Then ai = aCacheType Else aCacheType = Me._CacheData
                If Not UpdateIfPresent AndAlso ReadOtherSection(AlphaKey, aDS) Then Exit Try

                ' Conversion runs before the store choice, so even with aCacheType 0 the caller
                ' gets the data set back.
                aDS = convertFullReaderToDataSet(aSqlDataReader)
                Select Case aCacheType
                    Case 0 ' Nothing to do
                    Case -1 ' Application
                        Parent.Application.Add(Me._Value & ":" & AlphaKey, aDS)
                    Case Else ' Cache
                        ' The expiry uses _CacheData minutes, not aCacheType.
                        Parent.Cache.Insert(Me._Value & ":" & AlphaKey, aDS, Nothing, Date.Now.AddMinutes(Me._CacheData), TimeSpan.Zero)
                End Select
            Catch aex As Exception
                ExceptionManager.Publish(aex)
            Finally
                ' Closing here covers success, the cache-hit exit and exceptions alike, so the
                ' caller must not use the reader after this call.
                If Not aSqlDataReader Is Nothing Then aSqlDataReader.Close()
            End Try
            Return aDS
        End Function

        ''' <summary>
        ''' Same as the reader overload but stores the given data set object as it is, with no Copy
        ''' call. When UpdateIfPresent is False and an entry exists, aDataset is replaced with a
        ''' copy of the stored set and that copy is returned.
        ''' </summary>
        Public Function StoreOtherSections(ByVal AlphaKey As String, ByRef aDataset As DataSet, Optional ByVal UpdateIfPresent As Boolean = True, Optional ByVal aCacheType As Integer = -2) As DataSet
            Dim ai As Integer
            Try
                If aCacheType > -2 Then ai = aCacheType Else aCacheType = Me._CacheData
                ' ReadOtherSection writes into the ByRef aDataset, so on a hit the caller's own
                ' variable now holds the stored copy.
                If Not UpdateIfPresent AndAlso ReadOtherSection(AlphaKey, aDataset) Then Exit Try

                Select Case aCacheType
                    Case 0 ' Nothing to do
                    Case -1 ' Application
                        Parent.Application.Add(Me._Value & ":" & AlphaKey, aDataset)
                    Case Else ' Cache
                        Parent.Cache.Insert(Me._Value & ":" & AlphaKey, aDataset, Nothing, Date.Now.AddMinutes(Me._CacheData), TimeSpan.Zero)
                End Select
            Catch aex As Exception
                ExceptionManager.Publish(aex)
            End Try
            Return aDataset
        End Function

        ''' <summary>
        ''' Returns one record as a DataRowView, taken from the store when present and otherwise
        ''' from the database; Refresh skips the store lookup. Returns Nothing when no row is found
        ''' or after a published error.
        ''' </summary>
        Public Function ReadSingleSection(ByVal ID As Integer, Optional ByVal Refresh As Boolean = False) As DataRowView
            Dim aDataRowView As DataRowView = Nothing
            Dim rdr As SqlClient.SqlDataReader

            Try
                ' Check storage first and only if not stored then retrieve from DB
                If Not Refresh AndAlso ReadSection(ID, aDataRowView) Then Return aDataRowView

                ' A dot or a space after the first character, e.g. "dbo.Events" or "Events E",
                ' marks _FromField as more than a plain table name, so the query text is run
                ' through SQLPassThrough instead of a per-table procedure.
                If _FromField.IndexOfAny(".") > 0 Or _FromField.IndexOfAny(" ") > 0 Then
' The Catch of the per-table branch below also jumps here when that procedure cannot be called.
Use_SQlPas:
                    ' Use the SqlPassThrough routine
                    Dim cnSQL As New SqlClient.SqlConnection(_Connection)
                    Dim cmSQL As New SqlClient.SqlCommand("SQLPassThrough", cnSQL)
                    cmSQL.CommandType = CommandType.StoredProcedure
                    Dim parSQL As New SqlClient.SqlParameter("@Query", SqlDbType.NText)
                    ' The whole SELECT is passed as text in the single @Query parameter of
                    ' SQLPassThrough, filtering _IDField on the given ID.
                    parSQL.Value = "SELECT * FROM " + _FromField + " WHERE " & _IDField & "=" & ID
                    cmSQL.Parameters.Add(parSQL)

                    cnSQL.Open()
                    ' CloseConnection ties the connection's life to the reader, so closing the
                    ' reader also closes cnSQL.
                    rdr = cmSQL.ExecuteReader(CommandBehavior.CloseConnection)
                Else
                    Dim cnSQL As New SqlClient.SqlConnection(_Connection)
                    ' Any failure while creating, opening or executing the per-table procedure
                    ' closes the connection and retries through the pass-through branch.
                    Try
                        ' Call the standard "getsingle" stored procedue
                        ' For example, _FromField "Events" calls lgk_GetSingleEvents, with a
                        ' single integer parameter named "@" plus IDField.
                        Dim cmSQL As New SqlClient.SqlCommand("lgk_GetSingle" + _FromField, cnSQL)
                        cmSQL.CommandType = CommandType.StoredProcedure
                        Dim parSQL As New SqlClient.SqlParameter("@" & IDField, SqlDbType.Int, 4)
                        parSQL.Value = ID
                        cmSQL.Parameters.Add(parSQL)
                        cnSQL.Open()
                        rdr = cmSQL.ExecuteReader(CommandBehavior.CloseConnection)
                    Catch
                        cnSQL.Close()
                        ' Use the SqlPassThrough routine
                        GoTo Use_SQlPas
                    End Try
                End If

                ' Cater for data return
                If Not rdr Is Nothing AndAlso rdr.Read Then
                    ' StoreSingleSection gets the reader already positioned on its first row, plus
                    ' Refresh; its result is what this method returns.
                    aDataRowView = StoreSingleSection(rdr, Refresh)
                ElseIf Not rdr Is Nothing Then
                    ' With no row the reader is closed, which through CloseConnection also closes
                    ' the connection, and the result stays Nothing.
                    rdr.Close()
                End If
            Catch aex As Exception
                ExceptionManager.Publish(aex)
            End Try
            Return aDataRowView
        End Function

        ''' <summary>
        ''' Loads the section table, optionally limited to the first TopRecords rows and, unless
        ''' ShowAll, only rows whose Release is not 0. The result is cached under _Value:Top:N or
        ''' _Value:Top:N:All, e.g. TopRecords 10 with ShowAll gives Top:10:All, so each limit and
        ''' filter combination has its own entry. Returns Nothing when no rows come back or after a
        ''' published error.
        ''' </summary>
        Public Function ReadAllSections(ByVal TopRecords As Integer, Optional ByVal ShowAll As Boolean = False) As DataSet
            Dim aDataSet As DataSet
            Try
                ' Check whether we can find a reference first. No need to retrieve the table also.
                If ReadOtherSection("Top:" & TopRecords & IIf(ShowAll, ":All", ""), aDataSet) Then Exit Try

                ' Create dataset and read table using the "SQLPassThrough" procedure
                Dim cnSQL As New SqlClient.SqlConnection(_Connection)
                Dim cmSQL As New SqlClient.SqlCommand("SQLPassThrough", cnSQL)
                cmSQL.CommandType = CommandType.StoredProcedure
                Dim parSQL As New SqlClient.SqlParameter("@Query", SqlDbType.NText)
                ' A TopRecords of 0 or below means no TOP clause; e.g. 5 without ShowAll gives
                ' SELECT TOP 5 * FROM the table WHERE Release<>0.
                If ShowAll Then
                    If TopRecords > 0 Then
                        parSQL.Value = "SELECT TOP " & TopRecords & " * FROM " & _FromField
                    Else
                        parSQL.Value = "SELECT * FROM " & _FromField
                    End If
                Else
                    If TopRecords > 0 Then
                        parSQL.Value = "SELECT TOP " & TopRecords & " * FROM " & _FromField & " WHERE Release<>0"
                    Else
                        parSQL.Value = "SELECT * FROM " & _FromField & " WHERE Release<>0"
                    End If
                End If
                cmSQL.Parameters.Add(parSQL)

                cnSQL.Open()
                Dim rdr As SqlClient.SqlDataReader = cmSQL.ExecuteReader(CommandBehavior.CloseConnection)
                If rdr Is Nothing Then Exit Try

                ' Cater for data return
                If Not rdr.Read Then
                    ' An empty result is not stored, so the next call queries the database again.
                    rdr.Close()
                    Exit Try
                End If
                ' The reader, positioned on its first row, goes to StoreOtherSections, which
                ' stores by _CacheData's rules and closes the reader in its Finally.
                aDataSet = StoreOtherSections("Top:" & TopRecords & IIf(ShowAll, ":All", ""), rdr)
            Catch aex As Exception
                ExceptionManager.Publish(aex)
            End Try
            Return aDataSet
        End Function

        ''' <summary>
        ''' Removes one entry by its full key, or clears broadly when ID is empty. In application
        ''' mode an empty ID removes every key without a dot, across all sections rather than just
        ''' this one; in cache mode it removes every string-keyed cache entry. A non-empty ID is
        ''' used as the whole key, with no _Value prefix added. Returns True, or False after a
        ''' published error.
        ''' </summary>
        Public Function ClearCache(ByVal ID As String) As Boolean
            Dim aEntry As DictionaryEntry
            Dim aKey As String
            Try
                Select Case _CacheData
                    Case -1 ' Application
                        If ID = "" Then
                            ' The keys are copied into an ArrayList first, so removing entries
                            ' does not disturb the loop over the collection.
                            For Each aKey In New ArrayList(Parent.Application.Keys)
                                If aKey.IndexOf(".") = -1 Then Parent.Application.Remove(aKey)
                            Next
                        Else
                            Parent.Application.Remove(ID)
                        End If
                    Case 0 ' Nothing stored
                        Return True
                    Case Else ' Cache
                        If ID = "" Then
                            Dim CacheEnum As IDictionaryEnumerator = Parent.Cache.GetEnumerator
                            While CacheEnum.MoveNext
                                aEntry = CType(CacheEnum.Current, DictionaryEntry)
                                If TypeOf aEntry.Key Is String Then Parent.Cache.Remove(CStr(aEntry.Key))
                            End While
                        Else
                            Parent.Cache.Remove(ID)
                        End If
                End Select
                Return True
            Catch aex As Exception
                ExceptionManager.Publish(aex)
            End Try
        End Function

        ''' <summary>
        ''' Integer version scoped to this section: -1, the default, removes every entry whose key
        ''' contains _Value followed by a colon, and any other ID removes just _Value:ID. Because -1
        ''' means all, the global-type entry stored at _Value:-1 can only be cleared along with the
        ''' rest of the section. Matching is by substring anywhere in the key, not by prefix.
        ''' </summary>
        Public Function ClearCache(Optional ByVal ID As Integer = -1) As Boolean
            Dim aEntry As DictionaryEntry
            Dim aKey As String
            Try
                Select Case _CacheData
                    Case -1 ' Application
                        If ID = -1 Then
                            For Each aKey In New ArrayList(Parent.Application.Keys)
                                If aKey.IndexOf(Me._Value & ":") >= 0 Then Parent.Application.Remove(aKey)
                            Next
                        Else
                            Parent.Application.Remove(Me._Value & ":" & ID)
                        End If
                    Case 0 ' Nothing to do
                    Case Else ' Cache
                        If ID = -1 Then
                            Dim CacheEnum As IDictionaryEnumerator = Parent.Cache.GetEnumerator
                            While CacheEnum.MoveNext
                                aEntry = CType(CacheEnum.Current, DictionaryEntry)
                                If TypeOf aEntry.Key Is String AndAlso CStr(aEntry.Key).IndexOf(Me._Value & ":") >= 0 Then Parent.Cache.Remove(CStr(aEntry.Key))
                            End While
                        Else
                            Parent.Cache.Remove(Me._Value & ":" & ID)
                        End If
                End Select
                Return True
            Catch aex As Exception
                ExceptionManager.Publish(aex)
            End Try
        End Function

        ''' <summary>
        ''' Looks up _Value:AlphaKey and, when present, puts a copy of the stored data set into
        ''' aDataSet and returns True. Returns False when _CacheData is 0, the store is missing, the
        ''' key is absent, or an error is published; in those cases aDataSet keeps whatever the
        ''' caller passed in.
        ''' </summary>
        Public Function ReadOtherSection(ByVal AlphaKey As String, ByRef aDataSet As DataSet) As Boolean
            Try
                Select Case _CacheData
                    Case -1 ' Application
                        If Not Parent.Application Is Nothing AndAlso Parent.Application(Me._Value & ":" & AlphaKey) Is Nothing Then Return False
                        If Not Parent.Application Is Nothing Then
                            ' Copy gives the caller its own data set, so changes made to it do not
                            ' alter the stored entry.
                            aDataSet = CType(Parent.Application(Me._Value & ":" & AlphaKey), DataSet).Copy
                            Return True
                        End If
                        Return False
                    Case 0 ' Nothing stored
                        Return False
                    Case Else ' Cache
                        If Not Parent.Cache Is Nothing AndAlso Parent.Cache(Me._Value & ":" & AlphaKey) Is Nothing Then Return False
                        If Not Parent.Cache Is Nothing Then
                            aDataSet = CType(Parent.Cache(Me._Value & ":" & AlphaKey), DataSet).Copy
                            Return True
                        End If
                        Return False
                End Select
            Catch aex As Exception
                ExceptionManager.Publish(aex)
            End Try
        End Function

        ''' <summary>
        ''' Same lookup as ReadOtherSection with the integer ItemID as key suffix; 0 finds a whole
        ''' set stored by StoreSection, and -1 finds the global-type list used below.
        ''' </summary>
        Public Function ReadSection(ByVal ItemID As Integer, ByRef aDataSet As DataSet) As Boolean
            Try
                Select Case _CacheData
                    Case -1 ' Application
                        If Not Parent.Application Is Nothing AndAlso Parent.Application(Me._Value & ":" & ItemID) Is Nothing Then Return False
                        If Not Parent.Application Is Nothing Then
                            aDataSet = CType(Parent.Application(Me._Value & ":" & ItemID), DataSet).Copy
                            Return True
                        End If
                        Return False
                    Case 0 ' Nothing stored
                        Return False
                    Case Else ' Cache
                        If Not Parent.Cache Is Nothing AndAlso Parent.Cache(Me._Value & ":" & ItemID) Is Nothing Then Return False
                        If Not Parent.Cache Is Nothing Then
                            aDataSet = CType(Parent.Cache(Me._Value & ":" & ItemID), DataSet).Copy
                            Return True
                        End If
                        Return False
                End Select
            Catch aex As Exception
                ExceptionManager.Publish(aex)
            End Try
        End Function

        ''' <summary>
        ''' Returns just the row for ItemID as a DataRowView over a copy of the stored set,
        ''' filtering that copy on _IDField. If the entry holds no matching row, rView(0) throws and
        ''' the published error gives False.
        ''' </summary>
        Public Function ReadSection(ByVal ItemID As Integer, ByRef aDataRow As DataRowView) As Boolean
            Dim aDataSet As DataSet
            Try
                Select Case _CacheData
                    Case -1 ' Application
                        If Not Parent.Application Is Nothing AndAlso Parent.Application(Me._Value & ":" & ItemID) Is Nothing Then Return False
                        If Not Parent.Application Is Nothing Then
                            aDataSet = CType(Parent.Application(Me._Value & ":" & ItemID), DataSet).Copy
                            If aDataSet Is Nothing OrElse aDataSet.Tables(0) Is Nothing Then Return False
                            Dim rView As New DataView(aDataSet.Tables(0))
                            rView.RowFilter = Me._IDField & "=" & ItemID
                            aDataRow = rView(0)
                            Return True
                        End If
                        Return False
                    Case 0 ' Nothing stored
                        Return False
                    Case Else ' Cache
                        If Not Parent.Cache Is Nothing AndAlso Parent.Cache(Me._Value & ":" & ItemID) Is Nothing Then Return False
                        If Not Parent.Cache Is Nothing Then
                            aDataSet = CType(Parent.Cache(Me._Value & ":" & ItemID), DataSet).Copy
                            If aDataSet Is Nothing OrElse aDataSet.Tables(0) Is Nothing Then Return False
                            Dim cView As New DataView(aDataSet.Tables(0))
                            cView.RowFilter = Me._IDField & "=" & ItemID
                            aDataRow = cView(0)
                            Return True
                        End If
                        Return False
                End Select
            Catch aex As Exception
                ExceptionManager.Publish(aex)
            End Try
        End Function

#End Region

#Region " Global Types "

        ''' <summary>
        ''' Makes sure dsGTypes holds the global-type list: taken from the entry _Value:-1 when
        ''' present, otherwise fetched through GlobalTypesDB for _GlobalType and PortalID and stored
        ''' under -1 by StoreAllSections. Refresh and ReleaseOnly only affect the fetch path.
        ''' Returns True, or False after a published error.
        ''' </summary>
        Public Function GlobalTypeDataset(ByRef dsGTypes As DataSet, Optional ByVal PortalID As Integer = -1, Optional ByVal Refresh As Boolean = False, Optional ByVal ReleaseOnly As Boolean = True) As Boolean
            Try
                If Not Me.ReadSection(-1, dsGTypes) Then
                    Dim dbGTypes As New GlobalTypesDB(_Connection)
                    dsGTypes = Me.StoreAllSections(dbGTypes.GetGlobalTypesSR(_GlobalType, PortalID, True, ReleaseOnly), Refresh, -1)
                    dbGTypes = Nothing
                End If
                Return True
            Catch aex As Exception
                ExceptionManager.Publish(aex)
            End Try
        End Function

        ''' <summary>
        ''' Fills a drop-down from the global-type list, loaded the same way as in
        ''' GlobalTypeDataset. Item text is aValue when UseValue is set, else Title; item value is
        ''' IDGlobalTypes when UseID is set, else aNumber. An optional leading AllText item and, for
        ''' an empty list, a single NoText item both carry value -1 as a fixed sentinel. Unlike the
        ''' methods above, errors outside the per-row Try reach the caller.
        ''' </summary>
        Public Sub GlobalTypeDropdown(ByVal SelectedType As Integer, ByRef aDrop As System.Web.UI.WebControls.DropDownList, Optional ByVal PortalID As Integer = -1, Optional ByVal NoText As String = "No Types", Optional ByVal AllText As String = "All Types", Optional ByVal Refresh As Boolean = False, Optional ByVal ReleaseOnly As Boolean = True, Optional ByVal UseValue As Boolean = False, Optional ByVal UseID As Boolean = False)
            Dim dsGTypes As DataSet
            Dim ai As Integer
            Dim aListitem As System.Web.UI.WebControls.ListItem
            Dim aListItemDefault As System.Web.UI.WebControls.ListItem

            If Not Me.ReadSection(-1, dsGTypes) Then
                Dim dbGTypes As New GlobalTypesDB(_Connection)
                dsGTypes = Me.StoreAllSections(dbGTypes.GetGlobalTypesSR(_GlobalType, PortalID, True, ReleaseOnly), Refresh, -1)
                dbGTypes = Nothing
            End If

            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            If dsGTypes.Tables(0).Rows.Count > 0 Then
                If AllText.Length <> 0 Then
                    aListitem = New System.Web.UI.WebControls.ListItem(AllText, -1)
                    ' A SelectedType of -1 preselects the All item, unless a row whose aNumber is
                    ' -1 later takes over as default.
                    If SelectedType = -1 Then aListItemDefault = aListitem
                    aDrop.Items.Add(aListitem)
                End If
                For ai = 0 To dsGTypes.Tables(0).Rows.Count - 1
                    Try
                        If UseValue Then
                            If UseID Then
                                aListitem = New System.Web.UI.WebControls.ListItem(dsGTypes.Tables(0).Rows(ai).Item("aValue"), dsGTypes.Tables(0).Rows(ai).Item("IDGlobalTypes"))
                            Else
                                aListitem = New System.Web.UI.WebControls.ListItem(dsGTypes.Tables(0).Rows(ai).Item("aValue"), dsGTypes.Tables(0).Rows(ai).Item("aNumber"))
                            End If
                        Else
                            If UseID Then
                                aListitem = New System.Web.UI.WebControls.ListItem(dsGTypes.Tables(0).Rows(ai).Item("Title"), dsGTypes.Tables(0).Rows(ai).Item("IDGlobalTypes"))
                            Else
                                aListitem = New System.Web.UI.WebControls.ListItem(dsGTypes.Tables(0).Rows(ai).Item("Title"), dsGTypes.Tables(0).Rows(ai).Item("aNumber"))
                            End If
                        End If
                        ' Selection always compares against aNumber, even when UseID puts
                        ' IDGlobalTypes in the item value; e.g. SelectedType 3 selects the row
                        ' whose aNumber is 3, and if several rows match, the last one wins.
                        If SelectedType = dsGTypes.Tables(0).Rows(ai).Item("aNumber") Then aListItemDefault = aListitem
                        aDrop.Items.Add(aListitem)
                    Catch
                        ' A row whose fields cannot be read or converted is skipped without adding
                        ' an item.
                        Err.Clear()
                    End Try
                Next
                If Not aListItemDefault Is Nothing Then aListItemDefault.Selected = True
            Else
                If NoText.Length <> 0 Then aDrop.Items.Add(New System.Web.UI.WebControls.ListItem(NoText, -1))
            End If
        End Sub

        ''' <summary>
        ''' Returns one field of a global type, chosen by retType, as an untyped Object. TheID
        ''' matches IDGlobalTypes when UseID is set, otherwise aNumber; when nothing matches, the
        ''' row with aNumber -1 serves as a catch-all default, and only if that row is absent too
        ''' are the fixed values below returned. The fetch path always passes True for ReleaseOnly.
        ''' </summary>
        Public Function ReadType(ByVal TheID As Integer, ByVal retType As beldaVan.Data.GlobalType, Optional ByVal PortalID As Integer = -1, Optional ByVal Refresh As Boolean = False, Optional ByVal UseID As Boolean = False)
            Dim dsGTypes As DataSet
            Dim aDataView As DataView

            If Not Me.ReadSection(-1, dsGTypes) Then
                Dim dbGTypes As New GlobalTypesDB(_Connection)
                dsGTypes = Me.StoreAllSections(dbGTypes.GetGlobalTypesSR(_GlobalType, PortalID, True, True), Refresh, -1)
                dbGTypes = Nothing
            End If
            aDataView = New DataView(dsGTypes.Tables(0))
            If UseID Then
                aDataView.RowFilter = "IDGlobalTypes=" & TheID
            Else
                aDataView.RowFilter = "aNumber=" & TheID
            End If
            ' E.g. TheID 7 with no row numbered 7 falls back to the row numbered -1, if the list
            ' has one.
            If aDataView.Count = 0 Then
                aDataView.RowFilter = ""
                aDataView.RowFilter = "aNumber=" & -1
            End If
            If aDataView.Count > 0 Then
                ' A retType not listed here returns Nothing, the default of the untyped return.
                Select Case retType
                    Case beldaVan.Data.GlobalType.Description
                        Return aDataView.Item(0).Item("Description")
                    Case beldaVan.Data.GlobalType.DisplayStats
                        Return aDataView.Item(0).Item("DisplayStats")
                    Case beldaVan.Data.GlobalType.Extended
                        Return aDataView.Item(0).Item("Extended")
                    Case beldaVan.Data.GlobalType.GroupType
                        Return aDataView.Item(0).Item("GroupType")
                    Case beldaVan.Data.GlobalType.Icon
                        Return aDataView.Item(0).Item("imgIcon")
                    Case beldaVan.Data.GlobalType.medIcon
                        Return aDataView.Item(0).Item("imgMedIcon")
                    Case beldaVan.Data.GlobalType.Number
                        Return aDataView.Item(0).Item("aNumber")
                    Case beldaVan.Data.GlobalType.Roles
                        Return aDataView.Item(0).Item("AuthorizedRoles")
                    Case beldaVan.Data.GlobalType.Title
                        Return aDataView.Item(0).Item("Title")
                    Case beldaVan.Data.GlobalType.Value
                        Return aDataView.Item(0).Item("aValue")
                End Select
            Else
                ' Fixed values used when neither the requested row nor the -1 row exists: numeric
                ' fields get 0 or -1, text fields a placeholder, and Roles gets "SYS".
                Select Case retType
                    Case beldaVan.Data.GlobalType.Description
                        Return "Item not defined"
                    Case beldaVan.Data.GlobalType.DisplayStats
                        Return 0
                    Case beldaVan.Data.GlobalType.Extended
                        Return 0
                    Case beldaVan.Data.GlobalType.GroupType
                        Return -1
                    Case beldaVan.Data.GlobalType.medIcon
                        Return ""
                    Case beldaVan.Data.GlobalType.Icon
                        Return ""
                    Case beldaVan.Data.GlobalType.Number
                        Return -1
                    Case beldaVan.Data.GlobalType.Roles
                        Return "SYS"
                    Case beldaVan.Data.GlobalType.Title
                        Return "Not defined"
                    Case beldaVan.Data.GlobalType.Value
                        Return -1
                End Select
            End If
        End Function

#End Region

    End Class
End Namespace
