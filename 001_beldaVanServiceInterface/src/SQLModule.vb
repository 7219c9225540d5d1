Option Compare Text

Imports System.Data.SqlClient
Imports System.Object
Imports System

Friend Module SQLModule

    ' ODBC return values.
    Private Const SQL_ERROR As Integer = (-1)
    Private Const SQL_INVALID_HANDLE As Integer = (-2)
    Private Const SQL_NEED_DATA As Integer = 99
    Private Const SQL_NO_DATA_FOUND As Integer = 100
    Private Const SQL_SUCCESS As Integer = 0
    Private Const SQL_SUCCESS_WITH_INFO As Integer = 1

    ' ODBC null handle values.
    Private Const SQL_NULL_HENV As Integer = 0
    Private Const SQL_NULL_HDBC As Integer = 0
    Private Const SQL_NULL_HSTMT As Integer = 0

    ' Allocates an SQLHENV variable. Must be called
    ' before allocating an SQLHDBC.
    Private Declare Function SQLAllocEnv Lib "odbc32.dll" _
        (ByRef phenv As Integer) As Short

    ' Allocates an SQLHDBC variable. Must be called
    ' after allocating an SQLHENV.
    Private Declare Function SQLAllocConnect Lib "odbc32.dll" _
        (ByVal henv As Integer, ByRef phdbc As Integer) As Short

    ' Connects a specific SQLHDBC to a given driver 
    ' or datasource.
    Private Declare Function SQLBrowseConnect Lib "odbc32.dll" (ByVal hdbc As Integer, ByVal szConnStrIn As String, _
    ByVal cbConnStrIn As Short, ByVal szConnStrOut As String, ByVal cbConnStrOutMax _
    As Short, ByRef pcbconnstrout As Short) As Short

    ' Disconnects a connection. Called when finished with 
    ' the connection. 
    Private Declare Function SQLDisconnect Lib "odbc32.dll" _
        (ByVal hdbc As Integer) As Short

    ' Handles all of the fetching of diagnostic 
    ' information for a specific handle.
    Private Declare Function SQLError Lib "odbc32.dll" (ByVal henv As Integer, ByVal hdbc As Integer, _
        ByVal hstmt As Integer, ByVal szSqlState As String, ByRef pfNativeError As Integer, ByVal szErrorMsg As String, _
        ByVal cbErrorMsgMax As Short, ByRef pcbErrorMsg As Short) As Short

    ' Frees the connection handle. Called after ending 
    ' the connection with the driver.
    Private Declare Function SQLFreeConnect Lib "odbc32.dll" _
        (ByVal hdbc As Integer) As Short

    ' Frees the environment handle. Called after 
    ' freeing any connection handles.
    Private Declare Function SQLFreeEnv Lib "odbc32.dll" _
        (ByVal henv As Integer) As Short

    ''' <summary>
    ''' Returns the server names the driver reports. Any exception is swallowed, so the caller gets
    ''' Nothing and must check for it.
    ''' </summary>
    Public Function StServerList() As String()

        Dim hdbc As Integer, henv As Integer
        Dim Retcode As Short, iOutLen As Short
        Dim sConnIn As String, sConnOut As String
        Dim sServer As String
        Try

            Retcode = SQLAllocEnv(henv)
            Retcode = SQLAllocConnect(henv, hdbc)

            ' Naming only the driver leaves the server unspecified, so the driver replies with the
            ' attributes still missing, including the servers it can see.
            sConnIn = "DRIVER=SQL Server"

            ' sConnOut is still Nothing, so Len gives 0. This call mainly fills iOutLen with the
            ' length of the driver's reply.
            Retcode = SQLBrowseConnect(hdbc, sConnIn, Len(sConnIn), _
                                        sConnOut, Len(sConnOut) + 2, iOutLen)

            ' Sized from the first call's reply length. If iOutLen is 40, the buffer holds 42
            ' characters.
            sConnOut = New String(Chr(0), (iOutLen + 2))
            Retcode = SQLBrowseConnect(hdbc, sConnIn, Len(sConnIn), _
                                        sConnOut, Len(sConnOut) + 2, iOutLen)

            If Retcode <> SQL_SUCCESS And Retcode <> SQL_NEED_DATA Then
            Else
                ' Option Compare Text lets "server=" match in any case. For "Server={A,B}", "{" is
                ' at 8, sServer becomes "A,B}", and the result is {"A","B"}.
                Dim Bserver As Short = InStr(InStr(1, sConnOut, "server="), sConnOut, "{")
                sServer = Mid$(sConnOut, Bserver + 1)
                Dim bserver2 As Short = InStr(1, sServer, "}", CompareMethod.Binary)
                StServerList = Split(Left(sServer, bserver2 - 1), ",", -1, CompareMethod.Binary)
            End If

        Catch ex As Exception

        Finally
            If hdbc <> SQL_NULL_HDBC Then
                Retcode = SQLDisconnect(hdbc)

                Retcode = SQLFreeConnect(hdbc)
            End If

            If henv <> SQL_NULL_HENV Then Retcode = SQLFreeEnv(henv)
        End Try
    End Function

End Module
