' Builds time-bucketed hit statistics for one section from the SectionCounts table and returns
' them as a DataSet, serving repeat calls from a cache. The caller picks a period with DateFilter
' and may narrow the query to a single item. Without an item, a second query is added that ranks
' rows of the configured table by their totals for the same period. Both SQL statements are joined
' into one text and sent as the @Query parameter of the SQLPassThrough stored procedure. A
' successful result is stored under a key built from all four arguments.
#Region " Imports "

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Windows.Forms
Imports beldaVan.Utility
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports PriteLix.SupportModule.Utils

#End Region

Namespace Data

    Partial Public Class Section

#Region " Methods "

        ''' <summary>
        ''' DateFilter -1 gives hours of theDate's day, 1 gives weeks of its month, 2 gives months
        ''' of its year and 3 gives all years. Any other value, such as 0, gives days of its month.
        ''' With ItemID above 0, only that item's counts are read and ObeyIgnore has no effect. If
        ''' anything outside the inner fill block throws, the error is published and the function
        ''' returns Nothing.
        ''' </summary>
        Public Function GetSectionRequest(ByVal DateFilter As Integer, ByVal theDate As Date, Optional ByVal ItemID As Integer = 0, Optional ByVal ObeyIgnore As Boolean = True) As DataSet
            Try
                ' Starts as Nothing and is either filled by the cache lookup or created before
                ' Fill. The cache key concatenates theDate with its time part, so calls for the
                ' same day at different times use different cache entries.
                Dim theData as DataSet
                ' The cache key holds DateFilter, theDate, ItemID and ObeyIgnore. On a hit the
                ' database is not queried.
                If ReadOtherSection("SectionRequest:" & DateFilter & ":" & theDate & ":" & ItemID & ":" & ObeyIgnore, theData) = False Then
                    ' The connection is not opened here. SqlDataAdapter.Fill opens a closed
                    ' connection itself and closes it again afterwards.
                    Dim cnn As New SqlConnection(_Connection)
                    ' The adapter's command text is the stored procedure name, not SQL. The real
                    ' SQL travels in the NText parameter, so queries of any length fit.
                    Dim da As New SqlDataAdapter("SQLPassThrough", cnn), SQLCommandDate As String = "", SQLCommandData As String = "", paramQuery As New SqlParameter("@Query", SqlDbType.NText)
                    da.SelectCommand.CommandType = CommandType.StoredProcedure
                    ' In the single-item branch only SQLCommandDate is set and SQLCommandData
                    ' stays empty, so the DataSet gets one table. The period column keeps its
                    ' numeric type here, while the other branches cast it to nvarchar(30). For
                    ' example, DateFilter 1 with theDate in month 3 sums that item's rows in month
                    ' 3 of theDate's year, grouped by aWeek.
                    If ItemID > 0 Then
                        Select Case DateFilter
                            Case -1
                                SQLCommandDate = "SELECT aHour, SUM(theCount) AS theTotal FROM SectionCounts WHERE (ItemID = " & ItemID.ToString & ") AND (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") AND (aMonth = " & theDate.Month & ") AND (aDay = " & theDate.Day & ") GROUP BY aHour"
                            Case 1
                                SQLCommandDate = "SELECT aWeek, SUM(theCount) AS theTotal FROM SectionCounts WHERE (ItemID = " & ItemID.ToString & ") AND (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") AND (aMonth = " & theDate.Month & ") GROUP BY aWeek"
                            Case 2
                                SQLCommandDate = "SELECT aMonth, SUM(theCount) AS theTotal FROM SectionCounts WHERE (ItemID = " & ItemID.ToString & ") AND (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") GROUP BY aMonth"
                            Case 3
                                SQLCommandDate = "SELECT aYear, SUM(theCount) AS theTotal FROM SectionCounts WHERE (ItemID = " & ItemID.ToString & ") AND (SectionID = " & _Value & ") GROUP BY aYear"
                            Case Else
                                SQLCommandDate = "SELECT aDay, SUM(theCount) AS theTotal FROM SectionCounts WHERE (ItemID = " & ItemID.ToString & ") AND (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") AND (aMonth = " & theDate.Month & ") GROUP BY aDay"
                        End Select
                    Else
                        ' Leaves out every item listed in SectionIgnore for this section with a
                        ' nonzero Release. The same exclusion is repeated in both the series query
                        ' and the ranking query, so the two tables agree.
                        If ObeyIgnore = True Then
                            Select Case DateFilter
                                Case -1
                                    SQLCommandDate = "SELECT CAST(aHour AS nvarchar(30)) AS aHour, SUM(theCount) AS theTotal FROM SectionCounts WHERE (ItemID NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") AND (aMonth = " & theDate.Month & ") AND (aDay = " & theDate.Day & ") GROUP BY aHour"
                                Case 1
                                    SQLCommandDate = "SELECT CAST(aWeek AS nvarchar(30)) AS aWeek, SUM(theCount) AS theTotal FROM SectionCounts WHERE (ItemID NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") AND (aMonth = " & theDate.Month & ") GROUP BY aWeek"
                                Case 2
                                    SQLCommandDate = "SELECT CAST(aMonth AS nvarchar(30)) AS aMonth, SUM(theCount) AS theTotal FROM SectionCounts WHERE (ItemID NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") GROUP BY aMonth"
                                Case 3
                                    SQLCommandDate = "SELECT CAST(aYear AS nvarchar(30)) AS aYear, SUM(theCount) AS theTotal FROM SectionCounts WHERE (ItemID NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (SectionID = " & _Value & ") GROUP BY aYear"
                                Case Else
                                    SQLCommandDate = "SELECT CAST(aDay AS nvarchar(30)) AS aDay, SUM(theCount) AS theTotal FROM SectionCounts WHERE (ItemID NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") AND (aMonth = " & theDate.Month & ") GROUP BY aDay"
                            End Select
                            ' The auth column is added to the select list only when _AuthField is
                            ' non-empty. Otherwise the list is just ID and title plus the total.
                            Dim theAuth As String = ", " & _AuthField : If _AuthField.Length = 0 Then theAuth = ""
                            Select Case DateFilter
                                Case -1
                                    ' For each row of _FromField whose ID has at least one count
                                    ' in the period, a correlated subquery sums that item's counts
                                    ' over the same period. The rows are then sorted by that
                                    ' total, highest first. The period filter in the subquery must
                                    ' match the one in the IN list, or totals and membership would
                                    ' cover different windows.
                                    SQLCommandData = "SELECT " & _IDField & theAuth & ", " & _TitleField & ", (SELECT SUM(theCount) AS theTotal FROM SectionCounts WHERE (ItemID = " & _FromField & "." & _IDField & ") AND (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") AND (aMonth = " & theDate.Month & ") AND (aDay = " & theDate.Day & ")) AS theTotal FROM " & _FromField & " WHERE " & _IDField & " IN (SELECT ItemID FROM SectionCounts WHERE (ItemID NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") AND (aMonth = " & theDate.Month & ") AND (aDay = " & theDate.Day & ") GROUP BY ItemID) ORDER BY theTotal DESC"
                                Case 1
                                    ' A weekly series ranks items by their totals for the whole
                                    ' month, which is the same window the week rows cover.
                                    SQLCommandData = "SELECT " & _IDField & theAuth & ", " & _TitleField & ", (SELECT SUM(theCount) AS theTotal FROM SectionCounts WHERE (ItemID = " & _FromField & "." & _IDField & ") AND (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") AND (aMonth = " & theDate.Month & ")) AS theTotal FROM " & _FromField & " WHERE " & _IDField & " IN (SELECT ItemID FROM SectionCounts WHERE (ItemID NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") AND (aMonth = " & theDate.Month & ") GROUP BY ItemID) ORDER BY theTotal DESC"
                                Case 2
                                    SQLCommandData = "SELECT " & _IDField & theAuth & ", " & _TitleField & ", (SELECT SUM(theCount) AS theTotal FROM SectionCounts WHERE (ItemID = " & _FromField & "." & _IDField & ") AND (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ")) AS theTotal FROM " & _FromField & " WHERE " & _IDField & " IN (SELECT ItemID FROM SectionCounts WHERE (ItemID NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") GROUP BY ItemID) ORDER BY theTotal DESC"
                                Case 3
                                    ' With no date filter at all, items are ranked by their
                                    ' all-time totals for this section.
                                    SQLCommandData = "SELECT " & _IDField & theAuth & ", " & _TitleField & ", (SELECT SUM(theCount) AS theTotal FROM SectionCounts WHERE (ItemID = " & _FromField & "." & _IDField & ") AND (SectionID = " & _Value & ")) AS theTotal FROM " & _FromField & " WHERE " & _IDField & " IN (SELECT ItemID FROM SectionCounts WHERE (ItemID NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (SectionID = " & _Value & ") GROUP BY ItemID) ORDER BY theTotal DESC"
                                Case Else
                                    ' The default daily series covers one month, so the ranking
                                    ' uses the month window, the same as Case 1.
                                    SQLCommandData = "SELECT " & _IDField & theAuth & ", " & _TitleField & ", (SELECT SUM(theCount) AS theTotal FROM SectionCounts WHERE (ItemID = " & _FromField & "." & _IDField & ") AND (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") AND (aMonth = " & theDate.Month & ")) AS theTotal FROM " & _FromField & " WHERE " & _IDField & " IN (SELECT ItemID FROM SectionCounts WHERE (ItemID NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") AND (aMonth = " & theDate.Month & ") GROUP BY ItemID) ORDER BY theTotal DESC"
                            End Select
                        Else
                            ' This branch builds the same series and ranking queries as the
                            ' ObeyIgnore branch, with no SectionIgnore exclusion, so ignored items
                            ' are counted and listed.
                            Select Case DateFilter
                                Case -1
                                    SQLCommandDate = "SELECT CAST(aHour AS nvarchar(30)) AS aHour, SUM(theCount) AS theTotal FROM SectionCounts WHERE (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") AND (aMonth = " & theDate.Month & ") AND (aDay = " & theDate.Day & ") GROUP BY aHour"
                                Case 1
                                    SQLCommandDate = "SELECT CAST(aWeek AS nvarchar(30)) AS aWeek, SUM(theCount) AS theTotal FROM SectionCounts WHERE (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") AND (aMonth = " & theDate.Month & ") GROUP BY aWeek"
                                Case 2
                                    SQLCommandDate = "SELECT CAST(aMonth AS nvarchar(30)) AS aMonth, SUM(theCount) AS theTotal FROM SectionCounts WHERE (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") GROUP BY aMonth"
                                Case 3
                                    SQLCommandDate = "SELECT CAST(aYear AS nvarchar(30)) AS aYear, SUM(theCount) AS theTotal FROM SectionCounts WHERE (SectionID = " & _Value & ") GROUP BY aYear"
                                Case Else
                                    SQLCommandDate = "SELECT CAST(aDay AS nvarchar(30)) AS aDay, SUM(theCount) AS theTotal FROM SectionCounts WHERE (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") AND (aMonth = " & theDate.Month & ") GROUP BY aDay"
                            End Select
                            Dim theAuth As String = ", " & _AuthField : If _AuthField.Length = 0 Then theAuth = ""
                            Select Case DateFilter
                                Case -1
                                    SQLCommandData = "SELECT " & _IDField & theAuth & ", " & _TitleField & ", (SELECT SUM(theCount) AS theTotal FROM SectionCounts WHERE (ItemID = " & _FromField & "." & _IDField & ") AND (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") AND (aMonth = " & theDate.Month & ") AND (aDay = " & theDate.Day & ")) AS theTotal FROM " & _FromField & " WHERE " & _IDField & " IN (SELECT ItemID FROM SectionCounts WHERE (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") AND (aMonth = " & theDate.Month & ") AND (aDay = " & theDate.Day & ") GROUP BY ItemID) ORDER BY theTotal DESC"
                                Case 1
                                    ' The alias inside the IN subquery only names that inner
                                    ' column. The outer ORDER BY sorts by the outer theTotal
                                    ' column.
                                    SQLCommandData = "SELECT " & _IDField & theAuth & ", " & _TitleField & ", (SELECT SUM(theCount) AS theTotal FROM SectionCounts WHERE (ItemID = " & _FromField & "." & _IDField & ") AND (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") AND (aMonth = " & theDate.Month & ")) AS theTotal FROM " & _FromField & " WHERE " & _IDField & " IN (SELECT ItemID AS theTotal FROM SectionCounts WHERE (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") AND (aMonth = " & theDate.Month & ") GROUP BY ItemID) ORDER BY theTotal DESC"
                                Case 2
                                    SQLCommandData = "SELECT " & _IDField & theAuth & ", " & _TitleField & ", (SELECT SUM(theCount) AS theTotal FROM SectionCounts WHERE (ItemID = " & _FromField & "." & _IDField & ") AND (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ")) AS theTotal FROM " & _FromField & " WHERE " & _IDField & " IN (SELECT ItemID AS theTotal FROM SectionCounts WHERE (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") GROUP BY ItemID) ORDER BY theTotal DESC"
                                Case 3
                                    SQLCommandData = "SELECT " & _IDField & theAuth & ", " & _TitleField & ", (SELECT SUM(theCount) AS theTotal FROM SectionCounts WHERE (ItemID = " & _FromField & "." & _IDField & ") AND (SectionID = " & _Value & ")) AS theTotal FROM " & _FromField & " WHERE " & _IDField & " IN (SELECT ItemID AS theTotal FROM SectionCounts WHERE (SectionID = " & _Value & ") GROUP BY ItemID) ORDER BY theTotal DESC"
                                Case Else
                                    SQLCommandData = "SELECT " & _IDField & theAuth & ", " & _TitleField & ", (SELECT SUM(theCount) AS theTotal FROM SectionCounts WHERE (ItemID = " & _FromField & "." & _IDField & ") AND (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") AND (aMonth = " & theDate.Month & ")) AS theTotal FROM " & _FromField & " WHERE " & _IDField & " IN (SELECT ItemID AS theTotal FROM SectionCounts WHERE (SectionID = " & _Value & ") AND (aYear = " & theDate.Year & ") AND (aMonth = " & theDate.Month & ") GROUP BY ItemID) ORDER BY theTotal DESC"
                            End Select
                        End If
                    End If
                    ' The two statements are separated by a line break and run as one batch. Fill
                    ' then yields Table for the series and Table1 for the ranking. In the
                    ' single-item case the text ends with the line break alone.
                    paramQuery.Value = SQLCommandDate & vbCrLf & SQLCommandData
                    da.SelectCommand.Parameters.Add(paramQuery)
                    Try
                        theData = New DataSet
                        ' An empty result still produces a DataSet, with tables that have no rows,
                        ' and that result is cached like any other.
                        da.Fill(theData)
                        cnn.Close()
                        ' The key must be built exactly as in the lookup, or cached results are
                        ' never found. Nothing is stored when Fill throws, so a failed query is
                        ' retried on the next call.
                        StoreOtherSections("SectionRequest:" & DateFilter & ":" & theDate & ":" & ItemID & ":" & ObeyIgnore, theData, True, 2)
                    Catch ex As Exception
                        ' A fill failure is published rather than rethrown. The new DataSet,
                        ' possibly without tables, is still returned to the caller.
                        ExceptionManager.Publish(ex)
                    End Try
                End If
                Return theData
            Catch ex As Exception
                ' The function has no Return after this handler, so the caller receives Nothing.
                ExceptionManager.Publish(ex)
            End Try
        End Function

#End Region

    End Class

End Namespace
