Imports System.Data
Imports System.Data.SqlClient
Imports System.Globalization

Namespace Data
    Partial Public Class Section

#Region "Properties"
#End Region

#Region "Section"

        Public Function GetSectionImage(ByVal TheID As Integer) As Integer
            If _ImageField.Length = 0 Then
                Return 0
            End If
            Dim sectionRow As DataRowView = ReadSingleSection(TheID, False)
            Dim tmp As String
            If sectionRow Is Nothing Then
                tmp = 0
            Else
                Try
                    tmp = sectionRow.Item(_ImageField)
                Catch ex As Exception
                    tmp = -1
                End Try
            End If
            Return tmp
        End Function

        Public Function GetSectionUndefined(ByVal TheID As Integer, ByVal theField As String) As Object
            If theField.Length = 0 Then
                Return Nothing
            End If
            Dim sectionRow As DataRowView = ReadSingleSection(TheID, False)
            If sectionRow Is Nothing Then
                Return Nothing
            Else
                Try
                    Return sectionRow.Item(theField)
                Catch ex As Exception
                    Return -1
                End Try
            End If
        End Function

        Public Function UpdateSectionUndefined(ByVal TheID As Integer, ByVal theField As String, ByVal theValue As Object) As Boolean
            If theField.Length = 0 Then
                Exit Function
            End If
            Try
                Using Conn As New SqlConnection(_Connection)
                    Using sqlCommand As New SqlCommand("SQLPassThrough", Conn)
                        sqlCommand.CommandType = CommandType.StoredProcedure
                        Dim param1 As New SqlParameter("@Query", SqlDbType.NText)
                        Dim columnName As String = QuoteColumnName(theField)
                        If TypeOf (theValue) Is String Then
                            If CType(theValue, String).IndexOf("'") >= 0 Then
                                theValue = CType(theValue, String).Replace("'", "''")
                            End If
                            param1.Value = "UPDATE " & _FromField & " SET " & columnName & "='" & theValue & "' WHERE " & _IDField & "=" & TheID
                        ElseIf TypeOf (theValue) Is Date Then
                            param1.Value = "UPDATE " & _FromField & " SET " & columnName & "='" & CType(theValue, Date).ToString("yyyy-MM-dd'T'HH:mm:ss.fff", CultureInfo.InvariantCulture) & "' WHERE " & _IDField & "=" & TheID
                        ElseIf IsNumericValue(theValue) Then
                            param1.Value = "UPDATE " & _FromField & " SET " & columnName & "=" & Convert.ToString(theValue, CultureInfo.InvariantCulture) & " WHERE " & _IDField & "=" & TheID
                        ElseIf theValue Is Nothing OrElse TypeOf (theValue) Is DBNull Then
                            param1.Value = "UPDATE " & _FromField & " SET " & columnName & "=NULL WHERE " & _IDField & "=" & TheID
                        Else
                            Dim textValue As String = Convert.ToString(theValue).Replace("'", "''")
                            param1.Value = "UPDATE " & _FromField & " SET " & columnName & "='" & textValue & "' WHERE " & _IDField & "=" & TheID
                        End If
                        sqlCommand.Parameters.Add(param1)
                        Conn.Open()
                        sqlCommand.ExecuteNonQuery()
                        Conn.Close()
                    End Using
                End Using
                Return True
            Catch ex As Exception
                ' Publish The Exception to the Application Block Exception Handler...
                '
                ' Note: if you disable Application Exception Handling in your Web.Config file,
                '       the ExceptionManager.Publish() method below returns without doing
                '       anything.  In this way, you can leave the code below within your
                '       code, but easily enable/disable exception handling through the
                '       Web.Config file
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                Exit Function
            End Try
        End Function

        Private Shared Function QuoteColumnName(ByVal name As String) As String
            Return "[" & name.Replace("]", "]]") & "]"
        End Function

        Private Shared Function IsNumericValue(ByVal value As Object) As Boolean
            Return TypeOf value Is Byte OrElse TypeOf value Is Short OrElse TypeOf value Is Integer _
                OrElse TypeOf value Is Long OrElse TypeOf value Is Single OrElse TypeOf value Is Double _
                OrElse TypeOf value Is Decimal
        End Function

        Public Function GetSectionTree(ByVal TheID As Integer) As Integer
            If _TreeField.Length = 0 Then
                Return 0
            End If
            Dim sectionRow As DataRowView = ReadSingleSection(TheID, False)
            Dim tmp As Integer
            If sectionRow Is Nothing Then
                tmp = 0
            Else
                Try
                    tmp = sectionRow.Item(_TreeField)
                Catch ex As Exception
                    tmp = -1
                End Try
            End If
            Return tmp
        End Function

#End Region

    End Class
End Namespace
