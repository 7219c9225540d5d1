Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Data
Partial Public Class Section

#Region " Methods & Properties "
    'Returns a DSet of all the items.
    Public Function GetAllItems(ByVal GroupTypeValue As Integer, ByVal LinkTable As String, Optional ByVal NumberofRecs As Integer = 0, Optional ByVal [Partial] As String = "", Optional ByVal PortalID As Integer = -1, Optional ByVal TreeItemID As Integer = 0, Optional ByVal ListTypeID As Integer = -1, Optional ByVal ListType As Integer = 3, Optional ByVal GroupTypes As Boolean = False, Optional ByVal ShowStatus As Boolean = False, Optional ByVal TreeListID As Integer = 0, Optional ByVal ShowAll As Boolean = False, Optional ByVal AltTableField As String = "AltTable", Optional ByVal SuggestedFlag As String = "SuggestedFlag", Optional ByVal ListFieldID As String = "", Optional ByVal ForceAll As Boolean = False, Optional ByVal DateFilter As Integer = -2, Optional ByVal FilterDate As Date = #1/1/1970#, Optional ByVal FieldDate As String = "", Optional ByVal AutoDate As Integer = 0, Optional ByVal ObeyIgnore As Boolean = True) As DataSet

        Try

            Dim TheSQLStatement As String = ""

            'Declare a connection.
            Dim TheDConnection As New SqlConnection(_Connection)

            Dim TheData As New SqlDataAdapter("SQLPassThrough", TheDConnection)
            TheData.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim TheParam As New SqlParameter("@Query", SqlDbType.NText)
            TheParam.Value = GetSQLStatement(False, GroupTypeValue, LinkTable, NumberofRecs, [Partial], PortalID, TreeItemID, ListTypeID, ListType, GroupTypes, ShowStatus, TreeListID, ShowAll, AltTableField, SuggestedFlag, ListFieldID, ForceAll, DateFilter, FilterDate, FieldDate, AutoDate, ObeyIgnore)

            'We pass the SQL Statement through to the Stored Proceedure...
            TheData.SelectCommand.Parameters.Add(TheParam)

            'Now fill the dset.
            Dim TheDSet As New DataSet
            Try
                TheData.Fill(TheDSet)
                TheDConnection.Close()
            Catch ex As Exception
                TheDSet.Tables.Add(New DataTable("blank"))
                Throw
            End Try

            Return TheDSet

        Catch te As Exception
            ExceptionManager.Publish(te)
            Throw
        End Try

    End Function

    'The reason that these are here are so that they can be removed and put into a Datalayer if so desired.

    'Gets the original data - if you just want a data reader click.
    Public Function GetSectionsForPortalSR(Optional ByVal [Partial] As String = "", Optional ByVal RecCount As Integer = 0, Optional ByVal PortalID As Integer = -1, Optional ByVal WhereParams As String = "") As SqlDataReader
        Try

            'Declare a connection.
            Dim TheDConnection As New SqlConnection(_Connection)

            Dim TheCommand As New SqlCommand("SQLPassThrough", TheDConnection)
            TheCommand.CommandType = CommandType.StoredProcedure

            Dim TheCParam As New SqlParameter("@Query", SqlDbType.NText)

            [Partial] = Replace([Partial], "'", "''")

            'Check to see if we are dealing with a news story.
            If [Partial].Length = 0 Then

                'Now check to see if we are dealing with a portal list.
                If PortalID = -1 Or PortalField.Length = 0 Then

                    'We are only dealing with a normal page - so check the count.
                    If RecCount = 0 Then

                        'Check for the where so the sql statement is correct.
                        If WhereParams.Length <> 0 Then
                            TheCParam.Value = "SELECT " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & WhereParams & _OrderBy
                        Else
                            TheCParam.Value = "SELECT " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & _OrderBy
                        End If
                    Else

                        'We have to grab only a certain number of items.
                        'So check for the where so the sql statement is correct.
                        If WhereParams.Length <> 0 Then
                            TheCParam.Value = "SELECT TOP " & RecCount & " " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & WhereParams & _OrderBy
                        Else
                            TheCParam.Value = "SELECT TOP " & RecCount & " " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & _OrderBy
                        End If
                    End If
                Else

                    'Now we have to get the data for a portal - so make sure we check the count again.
                    If RecCount = 0 Then

                        'Check for the where so the sql statement is correct.
                        If WhereParams.Length <> 0 Then
                            TheCParam.Value = "SELECT " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & PortalField & " = " & PortalID & " AND " & WhereParams & _OrderBy
                        Else
                            TheCParam.Value = "SELECT " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & PortalField & " = " & PortalID & _OrderBy
                        End If
                    Else

                        'We have to grab only a certain number of items.
                        'So check for the where so the sql statement is correct.
                        If WhereParams.Length <> 0 Then
                            TheCParam.Value = "SELECT TOP " & RecCount & " " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & PortalField & " = " & PortalID & " AND " & WhereParams & _OrderBy
                        Else
                            TheCParam.Value = "SELECT TOP " & RecCount & " " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & PortalField & " = " & PortalID & _OrderBy
                        End If
                    End If
                End If
            Else

                'Now get the news story.
                'First check if we are dealing with a Portal List.
                If PortalID = -1 Or PortalField.Length = 0 Then

                    'We are only dealing with a normal page - so check the count.
                    If RecCount = 0 Then

                        'Check for the where so the sql statement is correct.
                        If WhereParams.Length <> 0 Then
                            TheCParam.Value = "SELECT " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & _TitleField & " LIKE N'" & [Partial] & "%'  AND " & WhereParams & _OrderBy
                        Else
                            TheCParam.Value = "SELECT " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & _TitleField & " LIKE N'" & [Partial] & "%' " & _OrderBy
                        End If
                    Else

                        'We have to grab only a certain number of items.
                        'So check for the where so the sql statement is correct.
                        If WhereParams.Length <> 0 Then
                            TheCParam.Value = "SELECT TOP " & RecCount & " " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & _TitleField & " LIKE N'" & [Partial] & "%'  AND " & WhereParams & _OrderBy
                        Else
                            TheCParam.Value = "SELECT TOP " & RecCount & " " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & _TitleField & " LIKE N'" & [Partial] & "%' " & _OrderBy
                        End If
                    End If
                Else

                    'Now we have to get the data for a portal - so make sure we check the count again.
                    If RecCount = 0 Then

                        'Check for the where so the sql statement is correct.
                        If WhereParams.Length <> 0 Then
                            TheCParam.Value = "SELECT " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & PortalField & " = " & PortalID & " AND " & _TitleField & " LIKE N'" & [Partial] & "%'  AND " & WhereParams & _OrderBy
                        Else
                            TheCParam.Value = "SELECT " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & PortalField & " = " & PortalID & " AND " & _TitleField & " LIKE N'" & [Partial] & "%' " & _OrderBy
                        End If
                    Else

                        'We have to grab only a certain number of items.
                        'So check for the where so the sql statement is correct.
                        If WhereParams.Length <> 0 Then
                            TheCParam.Value = "SELECT TOP " & RecCount & " " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & PortalField & " = " & PortalID & " AND " & _TitleField & " LIKE N'" & [Partial] & "%'  AND " & WhereParams & _OrderBy
                        Else
                            TheCParam.Value = "SELECT TOP " & RecCount & " " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & PortalField & " = " & PortalID & " AND " & _TitleField & " LIKE N'" & [Partial] & "%' " & _OrderBy
                        End If
                    End If
                End If
            End If
            'We pass the SQL Statement through to the Stored Proceedure...
            TheCommand.Parameters.Add(TheCParam)

            'Now return the reader.
            TheDConnection.Open()
            Return Base.ExecuteReaderOrClose(TheCommand)

        Catch te As Exception
            ExceptionManager.Publish(te)
        End Try

    End Function

    Public Function GetSectionsForPortalDS(Optional ByVal [Partial] As String = "", Optional ByVal RecCount As Integer = 0, Optional ByVal PortalID As Integer = -1, Optional ByVal WhereParams As String = "") As DataSet
        Try

            'Declare a connection.
            Dim TheDConnection As New SqlConnection(_Connection)

            Dim TheData As New SqlDataAdapter("SQLPassThrough", TheDConnection)
            TheData.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim TheParam As New SqlParameter("@Query", SqlDbType.NText)

            [Partial] = Replace([Partial], "'", "''")

            'Check to see if we are dealing with a news story.
            If [Partial].Length = 0 Then

                'Now check to see if we are dealing with a portal list.
                If PortalID = -1 Or PortalField.Length = 0 Then

                    'We are only dealing with a normal page - so check the count.
                    If RecCount = 0 Then

                        'Check for the where so the sql statement is correct.
                        If WhereParams.Length <> 0 Then
                            TheParam.Value = "SELECT " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & WhereParams & _OrderBy
                        Else
                            TheParam.Value = "SELECT " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & _OrderBy
                        End If
                    Else

                        'We have to grab only a certain number of items.
                        'So check for the where so the sql statement is correct.
                        If WhereParams.Length <> 0 Then
                            TheParam.Value = "SELECT TOP " & RecCount & " " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & WhereParams & _OrderBy
                        Else
                            TheParam.Value = "SELECT TOP " & RecCount & " " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & _OrderBy
                        End If
                    End If
                Else

                    'Now we have to get the data for a portal - so make sure we check the count again.
                    If RecCount = 0 Then

                        'Check for the where so the sql statement is correct.
                        If WhereParams.Length <> 0 Then
                            TheParam.Value = "SELECT " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & PortalField & " = " & PortalID & " AND " & WhereParams & _OrderBy
                        Else
                            TheParam.Value = "SELECT " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & PortalField & " = " & PortalID & _OrderBy
                        End If
                    Else

                        'We have to grab only a certain number of items.
                        'So check for the where so the sql statement is correct.
                        If WhereParams.Length <> 0 Then
                            TheParam.Value = "SELECT TOP " & RecCount & " " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & PortalField & " = " & PortalID & " AND " & WhereParams & _OrderBy
                        Else
                            TheParam.Value = "SELECT TOP " & RecCount & " " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & PortalField & " = " & PortalID & _OrderBy
                        End If
                    End If
                End If
            Else

                'Now get the news story.
                'First check if we are dealing with a Portal List.
                If PortalID = -1 Or PortalField.Length = 0 Then

                    'We are only dealing with a normal page - so check the count.
                    If RecCount = 0 Then

                        'Check for the where so the sql statement is correct.
                        If WhereParams.Length <> 0 Then
                            TheParam.Value = "SELECT " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & _TitleField & " LIKE N'" & [Partial] & "%'  AND " & WhereParams & _OrderBy
                        Else
                            TheParam.Value = "SELECT " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & _TitleField & " LIKE N'" & [Partial] & "%' " & _OrderBy
                        End If
                    Else

                        'We have to grab only a certain number of items.
                        'So check for the where so the sql statement is correct.
                        If WhereParams.Length <> 0 Then
                            TheParam.Value = "SELECT TOP " & RecCount & " " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & _TitleField & " LIKE N'" & [Partial] & "%'  AND " & WhereParams & _OrderBy
                        Else
                            TheParam.Value = "SELECT TOP " & RecCount & " " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & _TitleField & " LIKE N'" & [Partial] & "%' " & _OrderBy
                        End If
                    End If
                Else

                    'Now we have to get the data for a portal - so make sure we check the count again.
                    If RecCount = 0 Then

                        'Check for the where so the sql statement is correct.
                        If WhereParams.Length <> 0 Then
                            TheParam.Value = "SELECT " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & PortalField & " = " & PortalID & " AND " & _TitleField & " LIKE N'" & [Partial] & "%'  AND " & WhereParams & _OrderBy
                        Else
                            TheParam.Value = "SELECT " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & PortalField & " = " & PortalID & " AND " & _TitleField & " LIKE N'" & [Partial] & "%' " & _OrderBy
                        End If
                    Else

                        'We have to grab only a certain number of items.
                        'So check for the where so the sql statement is correct.
                        If WhereParams.Length <> 0 Then
                            TheParam.Value = "SELECT TOP " & RecCount & " " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & PortalField & " = " & PortalID & " AND " & _TitleField & " LIKE N'" & [Partial] & "%'  AND " & WhereParams & _OrderBy
                        Else
                            TheParam.Value = "SELECT TOP " & RecCount & " " & _IDField & " AS DbComboValue, " & _SearchField & " AS DbComboText FROM " & _FromField & " WHERE " & PortalField & " = " & PortalID & " AND " & _TitleField & " LIKE N'" & [Partial] & "%' " & _OrderBy
                        End If
                    End If
                End If
            End If

            'We pass the SQL Statement through to the Stored Proceedure...
            TheData.SelectCommand.Parameters.Add(TheParam)

            'Now fill the dset.
            Dim TheDSet As New DataSet
            TheData.Fill(TheDSet)
            TheDConnection.Close()

            'Now return the DSet.
            Return TheDSet

        Catch te As Exception
            ExceptionManager.Publish(te)
            Throw
        End Try
    End Function

    'Returns just the title of the section.
    Public Function GetSectionTitle(ByVal TheID As Integer, Optional ByVal TitleOverride As String = "") As String
        Try

            'Check for the title.
            Dim TheTitleField As String = TitleOverride
            If TheTitleField.Length = 0 Then TheTitleField = _TitleField
            If TheTitleField.Length = 0 Then Return ""
            'Now get the items.
            Dim TheDRV As DataRowView = ReadSingleSection(TheID, False)
            If TheDRV Is Nothing Then Return ""

            'Now return the title.
            Try
                Return Convert.ToString(TheDRV(TheTitleField))
            Catch te As Exception
                Return "Error"
            End Try

        Catch te As Exception
            ExceptionManager.Publish(te)
        End Try
    End Function

    Public Function GetSectionDesc(ByVal TheID As Integer) As String
        If _DescField.Length = 0 Then Return ""
        'Now get the items.
        Dim TheDRV As DataRowView = ReadSingleSection(TheID, False)
        If TheDRV Is Nothing Then Return ""

        'Now return the Description.
        Try
            Return Convert.ToString(TheDRV(_DescField))
        Catch te As Exception
            Return "Error"
        End Try
    End Function
#End Region


End Class
End Namespace
