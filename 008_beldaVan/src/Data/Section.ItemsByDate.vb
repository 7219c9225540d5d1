#Region " Imports "

Imports System.Text.RegularExpressions
Imports beldaVan.Data
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports System.Web

#End Region

Namespace Data
    Partial Public Class Section

#Region " Declares "

#End Region

#Region " Methods "

        Public Function GetAllItemsByDate(ByVal GroupTypeValue As Integer, ByVal LinkTable As String, Optional ByVal NumberofRecs As Integer = 0, Optional ByVal [Partial] As String = "", Optional ByVal PortalID As Integer = -1, Optional ByVal TreeItemID As Integer = 0, Optional ByVal ListTypeID As Integer = -1, Optional ByVal ListType As Integer = 3, Optional ByVal GroupTypes As Boolean = False, Optional ByVal ShowStatus As Boolean = False, Optional ByVal TreeListID As Integer = 0, Optional ByVal ShowAll As Boolean = False, Optional ByVal AltTableField As String = "AltTable", Optional ByVal SuggestedFlag As String = "SuggestedFlag", Optional ByVal ListFieldID As String = "", Optional ByVal ForceAll As Boolean = False, Optional ByVal DateFilter As Integer = -2, Optional ByVal FilterDate As Date = #1/1/1970#, Optional ByVal FieldDate As String = "", Optional ByVal AutoDate As Integer = 0, Optional ByVal ObeyIgnore As Boolean = True) As DataSet

            Try
                Dim ResultSet As DataSet
                Dim da As SqlClient.SqlDataAdapter
                Dim SQL As String = ""
                Dim cn As SqlClient.SqlConnection

                cn = New SqlClient.SqlConnection(_Connection)
                da = New SqlClient.SqlDataAdapter("SQLPassThrough", cn)

                da.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim myParam As New SqlClient.SqlParameter("@Query", SqlDbType.NVarChar)

                SQL = GetSQLStatement(True, GroupTypeValue, LinkTable, NumberofRecs, [Partial], PortalID, TreeItemID, ListTypeID, ListType, GroupTypes, ShowStatus, TreeListID, ShowAll, AltTableField, SuggestedFlag, ListFieldID, ForceAll, DateFilter, FilterDate, FieldDate, AutoDate, ObeyIgnore)

                Select Case DateFilter
                    Case -2
                        SQL = "SELECT COUNT(*) AS theTotal, { fn MINUTE(" & FieldDate & ") } AS theValue FROM " & _FromField & " WHERE " & _IDField & " IN (" & SQL & ") GROUP BY { fn MINUTE(" & FieldDate & ") }"
                    Case -1
                        SQL = "SELECT COUNT(*) AS theTotal, { fn HOUR(" & FieldDate & ") } AS theValue FROM " & _FromField & " WHERE " & _IDField & " IN (" & SQL & ") GROUP BY { fn HOUR(" & FieldDate & ") }"
                    Case 1
                        SQL = "SELECT COUNT(*) AS theTotal, DAY(" & FieldDate & ") AS theValue FROM " & _FromField & " WHERE " & _IDField & " IN (" & SQL & ") GROUP BY DAY(" & FieldDate & ")"
                    Case 2
                        SQL = "SELECT COUNT(*) AS theTotal, MONTH(" & FieldDate & ") AS theValue FROM " & _FromField & " WHERE " & _IDField & " IN (" & SQL & ") GROUP BY MONTH(" & FieldDate & ")"
                    Case 3
                        SQL = "SELECT COUNT(*) AS theTotal, YEAR(" & FieldDate & ") AS theValue FROM " & _FromField & " WHERE " & _IDField & " IN (" & SQL & ") GROUP BY YEAR(" & FieldDate & ")"
                    Case Else
                        SQL = "SELECT COUNT(*) AS theTotal, DAY(" & FieldDate & ") AS theValue FROM " & _FromField & " WHERE " & _IDField & " IN (" & SQL & ") GROUP BY DAY(" & FieldDate & ")"
                End Select

                myParam.Value = SQL & vbCrLf & GetSQLStatement(False, GroupTypeValue, LinkTable, NumberofRecs, [Partial], PortalID, TreeItemID, ListTypeID, ListType, GroupTypes, ShowStatus, TreeListID, ShowAll, AltTableField, SuggestedFlag, ListFieldID, ForceAll, DateFilter, FilterDate, FieldDate, AutoDate, True)

                da.SelectCommand.Parameters.Add(myParam)

                ResultSet = New DataSet

                Try
                    da.Fill(ResultSet)
                    cn.Close()
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    ResultSet.Tables.Add(New DataTable("blank"))
                End Try

                Return ResultSet
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try

        End Function

#End Region

    End Class

End Namespace
