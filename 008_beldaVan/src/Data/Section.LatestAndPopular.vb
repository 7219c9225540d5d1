' Supplies three cached result sets for a section: per-month counts of items created in a year,
' items ordered by date, and items ranked by summed counts. Each method first asks
' ReadOtherSection for a result under a string key made from a fixed prefix and its arguments.
' Only when that returns False does it build a SQL text, pass it to the SQLPassThrough stored
' procedure as @Query, and hand the open reader to StoreOtherSections under the same key. Table,
' column and section values come from the shared fields _FromField, _IDField, _TitleField,
' _DateField and _Value, and the connection string from _Connection.
Option Strict Off
Option Explicit On

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web

Namespace Data
Partial Public Class Section

#Region " Private Variables "

#End Region

#Region " Public Properties "

#End Region

#Region " Constructors "

#End Region

#Region " Private Methods "

#End Region

#Region " Public Methods "

#Region " GetSectionSubmit "

    ''' <summary>
    ''' Returns rows of (aMonth, theTotal) counting items whose CreatedDate falls in theYear, one
    ''' row per month that has at least one item; months with no items are absent rather than zero.
    ''' The key holds both arguments, so theYear 2005 with ObeyIgnore True is cached under
    ''' "SectionSubmit:2005:True", and filtered and unfiltered counts are stored apart.
    ''' </summary>
    Public Function GetSectionSubmit(ByVal theYear As Int32, Optional ByVal ObeyIgnore As Boolean = True) As DataSet

        Try
            Dim SectionDataSet As DataSet
            ' When ReadOtherSection returns True the whole query block is skipped, and
            ' SectionDataSet is returned as it stands after that call.
            If Not Me.ReadOtherSection("SectionSubmit:" & theYear & ":" & ObeyIgnore, SectionDataSet) Then
                Dim eConnection As New SqlConnection(_Connection)
                ' The SQL is not run directly: the stored procedure SQLPassThrough receives the
                ' complete statement text in @Query, so every variant below differs only in that
                ' string.
                Dim eCommand As New SqlCommand("SQLPassThrough", eConnection)

                eCommand.CommandType = CommandType.StoredProcedure

                Dim eParam As SqlParameter = New SqlParameter("@Query", SqlDbType.NText)

                If ObeyIgnore Then

                    ' With ObeyIgnore, items whose ID appears in SectionIgnore for this section
                    ' (_Value) with a nonzero Release are left out of the monthly counts. The year
                    ' filter uses CreatedDate, not _DateField as GetSectionLatest does.
                    eParam.Value = "SELECT MONTH(CreatedDate) AS aMonth, COUNT(*) AS theTotal FROM " & _FromField & " WHERE (" & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (YEAR(CreatedDate) = " & theYear & ") GROUP BY MONTH(CreatedDate)"

                Else

                    eParam.Value = "SELECT MONTH(CreatedDate) AS aMonth, COUNT(*) AS theTotal FROM " & _FromField & " WHERE (YEAR(CreatedDate) = " & theYear & ") GROUP BY MONTH(CreatedDate)"

                End If

                eCommand.Parameters.Add(eParam)

                eConnection.Open()

                Try
                    ' CloseConnection ties the connection to the reader, so the connection closes
                    ' when the reader is closed rather than at the end of this method.
                    Dim dr As SqlDataReader = eCommand.ExecuteReader(CommandBehavior.CloseConnection)

                    ' The key string matches the one given to ReadOtherSection, so a later call
                    ' with identical arguments finds this result; a key built differently in the
                    ' two places would send every call to the database.
                    SectionDataSet = Me.StoreOtherSections("SectionSubmit:" & theYear & ":" & ObeyIgnore, dr, True, 2)
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    ' The connection is closed here because the reader that would close it may
                    ' never have been created. SectionDataSet keeps its Nothing default unless
                    ' ReadOtherSection assigned it.
                    eConnection.Close()
                End Try
            End If

            Return SectionDataSet
        Catch ex As Exception
            ' No value is returned on this path, so callers get Nothing after a published error
            ' and must check for it.
            ExceptionManager.Publish(ex)
        End Try
    End Function

#End Region

#Region " GetSectionLatest "

    ''' <summary>
    ''' Returns _IDField, _TitleField and _DateField for items ordered by _DateField, newest first
    ''' when Descending is True. theCount of -1, the default, returns all rows; any other value is
    ''' written in as TOP n, so theCount 5 yields "SELECT TOP 5 ..." and 0 yields no rows.
    ''' </summary>
    Public Function GetSectionLatest(Optional ByVal theCount As Int32 = -1, Optional ByVal Descending As Boolean = True, Optional ByVal ObeyIgnore As Boolean = True) As DataSet

        Try
            Dim SectionDataSet As DataSet
            ' The cache key is built from theCount, Descending, ObeyIgnore and the fixed prefix.
            If Not Me.ReadOtherSection("SectionLatest:" & theCount & ":" & Descending & ":" & ObeyIgnore, SectionDataSet) Then
                Dim eConnection As New SqlConnection(_Connection)
                Dim eCommand As New SqlCommand("SQLPassThrough", eConnection)

                eCommand.CommandType = CommandType.StoredProcedure

                Dim eParam As SqlParameter = New SqlParameter("@Query", SqlDbType.NText)

                ' The eight branches below cover every combination of ObeyIgnore, theCount = -1
                ' and Descending; they differ only in the ignore filter, the TOP clause and ASC or
                ' DESC.
                If ObeyIgnore Then

                    If theCount = -1 Then
                        If Descending Then
                            ' The NOT IN subquery drops items listed in SectionIgnore for this
                            ' section with Release <> 0; an entry with Release = 0 does not hide
                            ' its item.
                            eParam.Value = "SELECT " & _IDField & ", " & _TitleField & ", " & _DateField & " FROM " & _FromField & " WHERE (" & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) ORDER BY " & _DateField & " DESC"
                        Else
                            eParam.Value = "SELECT " & _IDField & ", " & _TitleField & ", " & _DateField & " FROM " & _FromField & " WHERE (" & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) ORDER BY " & _DateField & " ASC"
                        End If
                    Else
                        If Descending Then
                            eParam.Value = "SELECT TOP " & theCount & " " & _IDField & ", " & _TitleField & ", " & _DateField & " FROM " & _FromField & " WHERE (" & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) ORDER BY " & _DateField & " DESC"
                        Else
                            eParam.Value = "SELECT TOP " & theCount & " " & _IDField & ", " & _TitleField & ", " & _DateField & " FROM " & _FromField & " WHERE (" & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) ORDER BY " & _DateField & " ASC"
                        End If
                    End If
                Else
                    If theCount = -1 Then
                        If Descending Then
                            ' Without ObeyIgnore every row of _FromField is returned, including
                            ' items listed in SectionIgnore.
                            eParam.Value = "SELECT " & _IDField & ", " & _TitleField & ", " & _DateField & " FROM " & _FromField & " ORDER BY " & _DateField & " DESC"
                        Else
                            eParam.Value = "SELECT " & _IDField & ", " & _TitleField & ", " & _DateField & " FROM " & _FromField & " ORDER BY " & _DateField & " ASC"
                        End If
                    Else
                        If Descending Then
                            eParam.Value = "SELECT TOP " & theCount & " " & _IDField & ", " & _TitleField & ", " & _DateField & " FROM " & _FromField & " ORDER BY " & _DateField & " DESC"
                        Else
                            eParam.Value = "SELECT TOP " & theCount & " " & _IDField & ", " & _TitleField & ", " & _DateField & " FROM " & _FromField & " ORDER BY " & _DateField & " ASC"
                        End If
                    End If
                End If
                eCommand.Parameters.Add(eParam)

                eConnection.Open()

                Try
                    Dim dr As SqlDataReader = eCommand.ExecuteReader(CommandBehavior.CloseConnection)

                    ' Because every argument is in the key, "SectionLatest:5:True:True" and
                    ' "SectionLatest:5:False:True" are separate cache entries.
                    SectionDataSet = Me.StoreOtherSections("SectionLatest:" & theCount & ":" & Descending & ":" & ObeyIgnore, dr, True, 2)
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    ' The error is published and the connection closed, as in GetSectionSubmit,
                    ' and the method returns Nothing unless ReadOtherSection assigned
                    ' SectionDataSet.
                    eConnection.Close()
                End Try
            End If

            Return SectionDataSet
        Catch ex As Exception
            ' Reached for errors outside the inner block, such as in ReadOtherSection or when
            ' opening the connection; the function then returns Nothing.
            ExceptionManager.Publish(ex)
        End Try
    End Function

#End Region

#Region " GetSectionPopular "

    ''' <summary>
    ''' Ranks items by the sum of SectionCounts.theCount over rows whose SectionID equals _Value,
    ''' returning theTotal with the item's ID and title, highest totals first when Descending is
    ''' True. Because of the INNER JOIN, items with no SectionCounts row for this section do not
    ''' appear at all. theCount follows the same -1 or TOP n rule as GetSectionLatest.
    ''' </summary>
    Public Function GetSectionPopular(Optional ByVal theCount As Int32 = -1, Optional ByVal Descending As Boolean = True, Optional ByVal ObeyIgnore As Boolean = True) As DataSet

        Try
            Dim SectionDataSet As DataSet
            If Not Me.ReadOtherSection("SectionPopular:" & theCount & ":" & Descending & ":" & ObeyIgnore, SectionDataSet) Then
                Dim eConnection As New SqlConnection(_Connection)
                Dim eCommand As New SqlCommand("SQLPassThrough", eConnection)

                eCommand.CommandType = CommandType.StoredProcedure

                Dim eParam As SqlParameter = New SqlParameter("@Query", SqlDbType.NText)

                If ObeyIgnore Then

                    If theCount = -1 Then
                        If Descending Then
                            ' Columns are qualified with _FromField because two tables are joined.
                            ' Grouping by both ID and title gives one row per item, so three count
                            ' rows of 2, 4 and 1 for one item give theTotal 7.
                            eParam.Value = "SELECT SUM(SectionCounts.theCount) AS theTotal, " & _FromField & "." & _IDField & ", " & _FromField & "." & _TitleField & " FROM SectionCounts INNER JOIN " & _FromField & " ON SectionCounts.itemID = " & _FromField & "." & _IDField & " WHERE (" & _FromField & "." & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (SectionCounts.SectionID = " & _Value & ") GROUP BY " & _FromField & "." & _IDField & ", " & _FromField & "." & _TitleField & " ORDER BY SUM(SectionCounts.theCount) DESC"
                        Else
                            eParam.Value = "SELECT SUM(SectionCounts.theCount) AS theTotal, " & _FromField & "." & _IDField & ", " & _FromField & "." & _TitleField & " FROM SectionCounts INNER JOIN " & _FromField & " ON SectionCounts.itemID = " & _FromField & "." & _IDField & " WHERE (" & _FromField & "." & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (SectionCounts.SectionID = " & _Value & ") GROUP BY " & _FromField & "." & _IDField & ", " & _FromField & "." & _TitleField & " ORDER BY SUM(SectionCounts.theCount) ASC"
                        End If
                    Else
                        If Descending Then
                            eParam.Value = "SELECT TOP " & theCount & " SUM(SectionCounts.theCount) AS theTotal, " & _FromField & "." & _IDField & ", " & _FromField & "." & _TitleField & " FROM SectionCounts INNER JOIN " & _FromField & " ON SectionCounts.itemID = " & _FromField & "." & _IDField & " WHERE (" & _FromField & "." & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (SectionCounts.SectionID = " & _Value & ") GROUP BY " & _FromField & "." & _IDField & ", " & _FromField & "." & _TitleField & " ORDER BY SUM(SectionCounts.theCount) DESC"
                        Else
                            eParam.Value = "SELECT TOP " & theCount & " SUM(SectionCounts.theCount) AS theTotal, " & _FromField & "." & _IDField & ", " & _FromField & "." & _TitleField & " FROM SectionCounts INNER JOIN " & _FromField & " ON SectionCounts.itemID = " & _FromField & "." & _IDField & " WHERE (" & _FromField & "." & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND (SectionCounts.SectionID = " & _Value & ") GROUP BY " & _FromField & "." & _IDField & ", " & _FromField & "." & _TitleField & " ORDER BY SUM(SectionCounts.theCount) ASC"
                        End If
                    End If
                Else
                    If theCount = -1 Then
                        If Descending Then
                            ' Without ObeyIgnore the only filter is the section match on
                            ' SectionCounts, so items listed in SectionIgnore are ranked too.
                            eParam.Value = "SELECT SUM(SectionCounts.theCount) AS theTotal, " & _FromField & "." & _IDField & ", " & _FromField & "." & _TitleField & " FROM SectionCounts INNER JOIN " & _FromField & " ON SectionCounts.itemID = " & _FromField & "." & _IDField & " WHERE (SectionCounts.SectionID = " & _Value & ") GROUP BY " & _FromField & "." & _IDField & ", " & _FromField & "." & _TitleField & " ORDER BY SUM(SectionCounts.theCount) DESC"
                        Else
                            eParam.Value = "SELECT SUM(SectionCounts.theCount) AS theTotal, " & _FromField & "." & _IDField & ", " & _FromField & "." & _TitleField & " FROM SectionCounts INNER JOIN " & _FromField & " ON SectionCounts.itemID = " & _FromField & "." & _IDField & " WHERE (SectionCounts.SectionID = " & _Value & ") GROUP BY " & _FromField & "." & _IDField & ", " & _FromField & "." & _TitleField & " ORDER BY SUM(SectionCounts.theCount) ASC"
                        End If
                    Else
                        If Descending Then
                            eParam.Value = "SELECT TOP " & theCount & " SUM(SectionCounts.theCount) AS theTotal, " & _FromField & "." & _IDField & ", " & _FromField & "." & _TitleField & " FROM SectionCounts INNER JOIN " & _FromField & " ON SectionCounts.itemID = " & _FromField & "." & _IDField & " WHERE (SectionCounts.SectionID = " & _Value & ") GROUP BY " & _FromField & "." & _IDField & ", " & _FromField & "." & _TitleField & " ORDER BY SUM(SectionCounts.theCount) DESC"
                        Else
                            eParam.Value = "SELECT TOP " & theCount & " SUM(SectionCounts.theCount) AS theTotal, " & _FromField & "." & _IDField & ", " & _FromField & "." & _TitleField & " FROM SectionCounts INNER JOIN " & _FromField & " ON SectionCounts.itemID = " & _FromField & "." & _IDField & " WHERE (SectionCounts.SectionID = " & _Value & ") GROUP BY " & _FromField & "." & _IDField & ", " & _FromField & "." & _TitleField & " ORDER BY SUM(SectionCounts.theCount) ASC"
                        End If
                    End If
                End If
                eCommand.Parameters.Add(eParam)

                eConnection.Open()

                Try
                    Dim dr As SqlDataReader = eCommand.ExecuteReader(CommandBehavior.CloseConnection)

                    ' Stored under "SectionPopular:" plus the three arguments, the same string
                    ' read at the top of the method.
                    SectionDataSet = Me.StoreOtherSections("SectionPopular:" & theCount & ":" & Descending & ":" & ObeyIgnore, dr, True, 2)
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    eConnection.Close()
                End Try
            End If

            Return SectionDataSet
        Catch ex As Exception
            ' As in the other methods, the error is published and the caller receives Nothing.
            ExceptionManager.Publish(ex)
        End Try
    End Function

#End Region


#End Region

End Class
End Namespace
