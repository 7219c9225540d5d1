' Computes per-section record counts by release state and caches rows read from SQL data readers,
' using the section's shared field settings (_IDField, _FromField, _ListField, _DateField,
' _ReleaseVal, _Value, _CacheData) and its Parent's Application or Cache. GetSectionCount first
' tries ReadOtherSection under a "SectionCount:" key; on a miss it builds one query, runs it
' through the SQLPassThrough stored procedure and hands the reader to StoreOtherSections, which
' both caches the result and returns it. GetSectionList and GetSectionDate read one field from the
' row that ReadSingleSection returns. The three Store functions turn the reader's current row or
' all of its rows into a DataSet. They key it as "<_Value>:<id>" and store it according to
' _CacheData: 0 skips storage, -1 uses Application state, and a positive value is an absolute
' expiry in minutes in the Cache.
Imports beldaVan.Data
Imports System.Xml.Serialization
Imports System.Data.SqlClient
Imports System.Web.Caching
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Data
Partial Public Class Section

#Region "DataSet COUNT functions"
	'gets the SectionCount DataSet for SectionCount:tGlobalType

	Public Function GetSectionCount(Optional ByVal tGlobalType As Integer = -1, Optional ByRef IsNewer As Integer = -1, Optional ByRef isOff As Integer = -1, Optional ByRef isInt As Integer = -1, Optional ByRef isExt As Integer = -1, Optional ByRef CanChange As Boolean = False, Optional ByVal ObeyIgnore As Boolean = True) As Boolean
		' Any exception is published and the function then ends without a Return, so the caller
		' gets False, the default for Boolean; only the normal path returns True.
		Try
			'first see if we already have a suitable DataSet in the Cache/App
			Dim tDS As DataSet
			Dim FullCountSQL As String
			Dim PartialCountSQL As String
			Dim IntColumnSQL As String
			Dim ExtColumnSQL As String

			'CanChange must be true (SectionList must be there) toMakeCountWork
			If Not ReadOtherSection("SectionCount:" & tGlobalType & CStr(IIf(ObeyIgnore, "", ":NoIgnore")), tDS) Then
				' The whole query text goes to the SQLPassThrough stored procedure as a single
				' NText @Query parameter, not as an ad hoc command.
				Dim conn As New SqlClient.SqlConnection(_Connection)
				Dim cmd As New SqlCommand("SQLPassThrough", conn)
				cmd.CommandType = CommandType.StoredProcedure
				Dim prm As New SqlParameter("@Query", SqlDbType.NText)

				' CanChange is set only on a cache miss. On a cache hit the caller's ByRef value
				' is left unchanged, so the default False stays.
				If _ListField.Length = 0 Then
					CanChange = False
				Else
					CanChange = True
				End If

				'Option parameter ObeyIgnore: if not ObeyIgnore the actual count is returned
				If ObeyIgnore Then
					' _ReleaseVal picks the layout. 0 gives an empty "blank" table and no query. 1
					' gives real New/Off/Ext counts with IntCount fixed at 0. 2 splits the
					' released items into IntCount (Release 1) and ExtCount.
					Select Case _ReleaseVal
					Case 0
						tDS = New DataSet
						tDS.Tables.Add(New DataTable("blank"))
					Case 1
						' The list-field filter is used only when the section has a list field and
						' a type was passed. A tGlobalType of -1 means count across all types.
						If _ListField.Length = 0 Or tGlobalType = -1 Then
							' Each subquery first drops the item IDs that SectionIgnore lists for
							' this section (_Value) with a non-zero Release, then counts by
							' Release: -1 is NewCount and 0 is OffCount.
							FullCountSQL = "(SELECT COUNT(" & _IDField & ") AS NewCount FROM " & _FromField & " WHERE (" & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (Release = -1)) AS NewCount"
							PartialCountSQL = "(SELECT COUNT(" & _IDField & ") AS OffCount FROM " & _FromField & " WHERE (" & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (Release = 0)) AS OffCount"
							IntColumnSQL = "0 AS IntCount"
							' In mode 1, ExtCount takes every positive Release value, because
							' released items are not split into internal and external.
							ExtColumnSQL = "(SELECT COUNT(" & _IDField & ") AS ExtCount FROM " & _FromField & " WHERE (" & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (Release > 0)) AS ExtCount"
						Else
							'not Ignored
							'Option ObeyIgnore = True, and tGlobalType = Valid number, and Section~1Keyed found
							FullCountSQL = "(SELECT COUNT(" & _IDField & ") AS NewCount FROM " & _FromField & " WHERE (" & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (" & _ListField & " = " & tGlobalType & ") AND (Release = -1)) AS NewCount"
							PartialCountSQL = "(SELECT COUNT(" & _IDField & ") AS OffCount FROM " & _FromField & " WHERE (" & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (" & _ListField & " = " & tGlobalType & ") AND (Release = 0)) AS OffCount"
							IntColumnSQL = "0 AS IntCount"
							ExtColumnSQL = "(SELECT COUNT(" & _IDField & ") AS ExtCount FROM " & _FromField & " WHERE (" & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (" & _ListField & " = " & tGlobalType & ") AND (Release > 0)) AS ExtCount"
						End If

					Case 2
						If _ListField.Length = 0 Or tGlobalType = -1 Then
							FullCountSQL = "(SELECT COUNT(" & _IDField & ") AS NewCount FROM " & _FromField & " WHERE (" & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (Release = -1)) AS NewCount"
							PartialCountSQL = "(SELECT COUNT(" & _IDField & ") AS OffCount FROM " & _FromField & " WHERE (" & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (Release = 0)) AS OffCount"
							IntColumnSQL = "(SELECT COUNT(" & _IDField & ") AS IntCount FROM " & _FromField & " WHERE (" & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (Release = 1)) AS IntCount"
							' In this unfiltered mode-2 branch, ExtCount counts exactly Release =
							' 2.
							ExtColumnSQL = "(SELECT COUNT(" & _IDField & ") AS ExtCount FROM " & _FromField & " WHERE (" & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (Release = 2)) AS ExtCount"
						Else
							'not Ignored
							'Option ObeyIgnore = True, and tGlobalType = Valid number, and Section~1Keyed found
							FullCountSQL = "(SELECT COUNT(" & _IDField & ") AS NewCount FROM " & _FromField & " WHERE (" & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (" & _ListField & " = " & tGlobalType & ") AND (Release = -1)) AS NewCount"
							PartialCountSQL = "(SELECT COUNT(" & _IDField & ") AS OffCount FROM " & _FromField & " WHERE (" & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (" & _ListField & " = " & tGlobalType & ") AND (Release = 0)) AS OffCount"
							IntColumnSQL = "(SELECT COUNT(" & _IDField & ") AS IntCount FROM " & _FromField & " WHERE (" & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (" & _ListField & " = " & tGlobalType & ") AND (Release = 1)) AS IntCount"
							' In this filtered mode-2 branch, ExtCount counts every Release above
							' 1.
							ExtColumnSQL = "(SELECT COUNT(" & _IDField & ") AS ExtCount FROM " & _FromField & " WHERE (" & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (" & _ListField & " = " & tGlobalType & ") AND (Release > 1)) AS ExtCount"
						End If

					End Select
				Else
					'nor obeying Ignored
					Select Case _ReleaseVal
					' This branch mirrors the obeying branch above without the SectionIgnore
					' exclusion, so ignored items are counted too.
					Case 0
						tDS = New DataSet
						tDS.Tables.Add(New DataTable("blank"))
					Case 1
						If _ListField.Length = 0 Or tGlobalType = -1 Then
							FullCountSQL = "(SELECT COUNT(" & _IDField & ") AS NewCount FROM " & _FromField & " WHERE (Release = -1)) AS NewCount"
							PartialCountSQL = "(SELECT COUNT(" & _IDField & ") AS OffCount FROM " & _FromField & " WHERE (Release = 0)) AS OffCount"
							IntColumnSQL = "0 AS IntCount"
							ExtColumnSQL = "(SELECT COUNT(" & _IDField & ") AS ExtCount FROM " & _FromField & " WHERE (Release > 0)) AS ExtCount"
						Else
							FullCountSQL = "(SELECT COUNT(" & _IDField & ") AS NewCount FROM " & _FromField & " WHERE (" & _ListField & " = " & tGlobalType & ") AND (Release = -1)) AS NewCount"
							PartialCountSQL = "(SELECT COUNT(" & _IDField & ") AS OffCount FROM " & _FromField & " WHERE (" & _ListField & " = " & tGlobalType & ") AND (Release = 0)) AS OffCount"
							IntColumnSQL = "0 AS IntCount"
							ExtColumnSQL = "(SELECT COUNT(" & _IDField & ") AS ExtCount FROM " & _FromField & " WHERE (" & _ListField & " = " & tGlobalType & ") AND (Release > 0)) AS ExtCount"
						End If

					Case 2
						If _ListField.Length = 0 Or tGlobalType = -1 Then
							FullCountSQL = "(SELECT COUNT(" & _IDField & ") AS NewCount FROM " & _FromField & " WHERE (Release = -1)) AS NewCount"
							PartialCountSQL = "(SELECT COUNT(" & _IDField & ") AS OffCount FROM " & _FromField & " WHERE (Release = 0)) AS OffCount"
							IntColumnSQL = "(SELECT COUNT(" & _IDField & ") AS IntCount FROM " & _FromField & " WHERE (Release = 1)) AS IntCount"
							ExtColumnSQL = "(SELECT COUNT(" & _IDField & ") AS ExtCount FROM " & _FromField & " WHERE (Release = 2)) AS ExtCount"
						Else
							FullCountSQL = "(SELECT COUNT(" & _IDField & ") AS NewCount FROM " & _FromField & " WHERE (" & _ListField & " = " & tGlobalType & ") AND (Release = -1)) AS NewCount"
							PartialCountSQL = "(SELECT COUNT(" & _IDField & ") AS OffCount FROM " & _FromField & " WHERE (" & _ListField & " = " & tGlobalType & ") AND (Release = 0)) AS OffCount"
							IntColumnSQL = "(SELECT COUNT(" & _IDField & ") AS IntCount FROM " & _FromField & " WHERE (" & _ListField & " = " & tGlobalType & ") AND (Release = 1)) AS IntCount"
							' As in the obeying branch, the filtered mode-2 ExtCount uses Release
							' > 1, while the unfiltered one uses Release = 2.
							ExtColumnSQL = "(SELECT COUNT(" & _IDField & ") AS ExtCount FROM " & _FromField & " WHERE (" & _ListField & " = " & tGlobalType & ") AND (Release > 1)) AS ExtCount"
						End If

					End Select
				End If

				' Only modes 1 and 2 run a query. TOP 1 makes the SELECT return a single row: one
				' ID from _FromField followed by the four scalar subquery columns, so each count
				' appears once whatever the table size.
				If _ReleaseVal > 0 Then
					prm.Value = "SELECT TOP 1 " & _IDField & ", " & FullCountSQL & ", " & PartialCountSQL & ", " & IntColumnSQL & ", " & ExtColumnSQL & " FROM " & _FromField
					cmd.Parameters.Add(prm)

					Dim aSqlDataReader As SqlDataReader
					' The connection must be open before ExecuteReader. From here it is released
					' through the reader, which StoreOtherSections receives.
					conn.Open()
					Try
						'closing the reader closes conn
						aSqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)

						' The result is cached under the list value and the ignore mode. For example,
						' tGlobalType -1 gives the key "SectionCount:-1" when ObeyIgnore is True.
						tDS = StoreOtherSections("SectionCount:" & tGlobalType & CStr(IIf(ObeyIgnore, "", ":NoIgnore")), aSqlDataReader, True, 2)
					Catch ex2 As Exception
						' When ExecuteReader or storing fails, no reader owns the connection, so
						' it is closed here directly before the error is published.
						conn.Close()
						ExceptionManager.Publish(ex2)
					End Try
				End If
			End If
			' In mode 0, the blank table has no rows and lands in the zero branch. For example,
			' _ReleaseVal 0 gives IsNewer = isOff = isInt = isExt = 0.
			If tDS.Tables(0) Is Nothing = False And tDS.Tables(0).Rows.Count > 0 Then
				IsNewer = tDS.Tables(0).Rows(0)("NewCount")
				isOff = tDS.Tables(0).Rows(0)("OffCount")

				' In mode 1, isInt is not read, so it keeps whatever the caller passed (default
				' -1), even though the row holds IntCount 0.
				If _ReleaseVal = 1 Then
					isExt = tDS.Tables(0).Rows(0)("ExtCount")
				Else
					isInt = tDS.Tables(0).Rows(0)("IntCount")
					isExt = tDS.Tables(0).Rows(0)("ExtCount")
				End If
			Else
				IsNewer = 0
				isOff = 0
				isInt = 0
				isExt = 0
			End If

			Return (True)
		Catch exGeneral As Exception
			ExceptionManager.Publish(exGeneral)
		End Try
	End Function

	'returns the List Order for the current tGlobalType collection
	Public Function GetSectionList(ByVal TheID As Integer) As Integer
		' The result is 0 when the section has no list field or the record is not found, and -1
		' when reading or converting the field throws. Otherwise it is the field value converted
		' to Integer.
		If _ListField.Length = 0 Then
			Return 0
		Else

			' The current record is looked up by TheID through ReadSingleSection, the same row
			' source GetSectionDate uses.
			Dim sectionDataRowView As DataRowView = ReadSingleSection(TheID, False)

			If sectionDataRowView Is Nothing Then
				Return (0)
			Else
				Try
					Return (sectionDataRowView(_ListField))
				Catch ex As Exception
					Return (-1)
				End Try
			End If
		End If
	End Function

	'returns the temporary/current/event Date (ie what date should this record released)
	Public Function GetSectionDate(ByVal TheID As Integer) As Date
		' The result is 1 January 1970 when there is no date field, no record, or an unreadable
		' value. Only the last case is published. The string gives the same date whether it is
		' parsed month-first or day-first.
		If _DateField.Length = 0 Then
			Return (CDate("1/1/1970"))
		Else

			Dim sectionDataRowView As DataRowView = ReadSingleSection(TheID, False)

			If sectionDataRowView Is Nothing Then
				Return (CDate("1/1/1970"))
			Else
				Try
					Return (sectionDataRowView(_DateField))
				Catch ex As Exception
					ExceptionManager.Publish(ex)
					Return (CDate("1/1/1970"))
				End Try
			End If
		End If
	End Function

#End Region

#Region "StoreSingleSection"

	''' <summary>
	''' When UpdateIfPresent is False and ReadSection already holds the record keyed by the reader's
	''' first column, that cached row is returned and nothing is stored. Otherwise the current
	''' reader row is converted and stored.
	''' </summary>
	Public Function StoreSingleSection(ByRef aSqlDataReader As SqlDataReader, Optional ByVal UpdateIfPresent As Boolean = True) As DataRowView
		Dim DataRowView As DataRowView = Nothing

		Try
			Dim tDataSet As DataSet = Nothing

			If UpdateIfPresent = False AndAlso ReadSection(aSqlDataReader(0), DataRowView) Then
				'return DataRowView as read by ReadSection
			Else
				'first convert to DataSet
				tDataSet = convertCurrentReaderToDataSet(aSqlDataReader)

				' The key joins the section value and the record ID, for example _Value 5 and ID
				' 42 give "5:42". A positive _CacheData of 10 expires the entry ten minutes after
				' insertion, with no sliding renewal (TimeSpan.Zero).
				Select Case Me._CacheData
				Case 0
					'no cache
				Case -1
					'in app
					Me.Parent.Application.Add(CStr(_Value) & ":" & CInt(aSqlDataReader(0)), tDataSet)
				Case Else
					'in cache
					Me.Parent.Cache.Insert(CStr(_Value) & ":" & CInt(aSqlDataReader(0)), tDataSet, Nothing, Date.Now.AddMinutes(_CacheData), TimeSpan.Zero)
				End Select

				' The returned row comes from a new view over the stored DataSet's first table. If
				' an exception occurs, Nothing is returned instead.
				Dim MyDataView As DataView = New DataView(tDataSet.Tables(0))

				'return DataRowView
				DataRowView = MyDataView(0)
			End If

		Catch ex As Exception
			ExceptionManager.Publish(ex)
		Finally
			' The reader is closed on every path, including the already-cached one, so callers
			' cannot keep reading from it after this call.
			If aSqlDataReader Is Nothing = False Then
				aSqlDataReader.Close()
			End If
		End Try

		Return DataRowView

	End Function
#End Region

#Region "StoreAllSections"
	''' <summary>
	''' The whole reader is stored as one DataSet under "&lt;_Value&gt;:&lt;NegNumericKey&gt;",
	''' using the same _CacheData rules as StoreSingleSection. The result is Nothing if conversion
	''' fails, and the reader is always closed.
	''' </summary>
	Public Function StoreAllSections(ByRef aSqlDataReader As SqlDataReader, Optional ByVal UpdateIfPresent As Boolean = True, Optional ByVal NegNumericKey As Integer = 0) As DataSet
		Dim tDataSet As DataSet = Nothing

		Try

			' Key 0 is the whole-section set. The lookup uses the same NegNumericKey the set
			' is stored under.
			If UpdateIfPresent = False AndAlso ReadSection(NegNumericKey, tDataSet) Then
				'return tDataSet as read by ReadSection
			Else
				'first convert to DataSet
				tDataSet = convertFullReaderToDataSet(aSqlDataReader)

				' With the default NegNumericKey of 0, the key "<_Value>:0" is the same one
				' StoreSection uses when onlyCurrent is False.
				Select Case Me._CacheData
				Case 0
					'no cache
				Case -1
					'in app
					Me.Parent.Application.Add(CStr(_Value) & ":" & NegNumericKey, tDataSet)
				Case Else
					'in cache
					Me.Parent.Cache.Insert(CStr(_Value) & ":" & NegNumericKey, tDataSet, Nothing, Date.Now.AddMinutes(_CacheData), TimeSpan.Zero)
				End Select
			End If

		Catch ex As Exception
			ExceptionManager.Publish(ex)
		Finally
			If aSqlDataReader Is Nothing = False Then
				aSqlDataReader.Close()
			End If
		End Try

		Return tDataSet

	End Function
#End Region

#Region "StoreSection to either NumericKey or AllSections Key"
	'if seperating the Store from the Read, the reader can be closed in this function (true) or closed in the calling code (false)
	Public Function StoreSection(ByRef aSqlDataReader As SqlDataReader, Optional ByVal onlyCurrent As Boolean = True, Optional ByVal CloseReader As Boolean = False, Optional ByVal UpdateIfPresent As Boolean = True, Optional ByRef tDataSet As DataSet = Nothing) As Boolean

		' The result is False when there is no Application and True without storing when
		' _CacheData is 0; in that case tDataSet is left as passed. The Finally block below still
		' runs after these early returns.
		Try
			'check for Cache options
			If Me.Parent.Application Is Nothing Then
				Return (False)
			ElseIf _CacheData = 0 Then
				Return (True)
			End If

			Try

				' onlyCurrent stores the current row under its record ID. Otherwise all rows are
				' stored under the fixed key ":0".
				If onlyCurrent Then
					' The result is False when an existing entry is found and UpdateIfPresent is
					' False. In that case tDataSet holds the cached set that ReadSection filled
					' in.
					If UpdateIfPresent = False AndAlso ReadSection(aSqlDataReader(0), tDataSet) Then
						Return (False)
					End If
					'from here on by directly caching the record we already read
					tDataSet = convertCurrentReaderToDataSet(aSqlDataReader)

					' There is no case for 0, because _CacheData 0 has already returned above, so
					' the only choices are -1 (Application) and a positive minute count (Cache).
					Select Case Me._CacheData
					Case -1
						Me.Parent.Application.Add(CStr(_Value) & ":" & CInt(aSqlDataReader(0)), tDataSet)
					Case Else
						Me.Parent.Cache.Insert(CStr(_Value) & ":" & CInt(aSqlDataReader(0)), tDataSet, Nothing, Date.Now.AddMinutes(_CacheData), TimeSpan.Zero)
					End Select
				Else
					' The whole-set check reads key 0, which matches the ":0" key this branch
					' stores under.
					If UpdateIfPresent = False AndAlso ReadSection(0, tDataSet) Then
						Return (False)
					End If
					'from here on by directly caching the record we already read
					tDataSet = convertFullReaderToDataSet(aSqlDataReader)

					'now store
					If Me._CacheData = -1 Then
						Me.Parent.Application.Add(CStr(_Value) & ":0", tDataSet)
					Else
						Me.Parent.Cache.Insert(CStr(_Value) & ":0", tDataSet, Nothing, Date.Now.AddMinutes(_CacheData), TimeSpan.Zero)
					End If
				End If

				' True means a fresh DataSet was stored, and it is passed back through the ByRef
				' tDataSet.
				Return True
			Catch ex As Exception
				ExceptionManager.Publish(ex)
				Return (False)
			End Try
		Finally
			' Whether the reader is closed depends only on CloseReader, on every path including
			' the early returns. Any error from Close is published instead of being raised.
			Try
				'conditional closing of the reader (not sure if this is Okay from here)
				If CloseReader Then
					aSqlDataReader.Close()
				End If
			Catch ex As Exception
				ExceptionManager.Publish(ex)
			End Try
		End Try

	End Function
#End Region

End Class
End Namespace
