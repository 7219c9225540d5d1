' Reads and writes Excel workbooks through the Jet OLE DB provider, and copies SQL Server data
' readers into DataSets. A workbook is chosen by the two-argument constructor or by Open, which
' build the shared connection string; Open also records the workbook's sheet names in Worksheets.
' The append methods check that list, create a missing sheet through AddSheet with a CREATE TABLE
' built from the source column types, then fill the sheet into a DataSet, add the source rows and
' push them back with a parameterized INSERT through the adapter's Update. Errors in the public
' read, write and convert methods follow RasieErrors: rethrow, or publish through ExceptionManager
' and return a failure value.
Imports System.IO
Imports System.Data.OleDb
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Support

''' <summary>
''' Holds one workbook at a time: the file path, header flag and connection string are replaced
''' together whenever SetExcelFile runs, and Worksheets is replaced only by Open or by the property
''' setter.
''' </summary>
Public Class ExcelObject

    Private _HasHeader As Boolean = False
    Private _ExcelFile As String = ""
    ''' <summary>
    ''' Empty until the two-argument constructor or Open calls SetExcelFile; every read, add and
    ''' append method connects with this string, so one of those must run first.
    ''' </summary>
    Private _Connection As String = ""
    ''' <summary>
    ''' Sheet names keyed by the TABLE_NAME values Open found; the append methods use it to decide
    ''' whether a sheet must be created first.
    ''' </summary>
    Private _Worksheets As New KeyedList
    ''' <summary>
    ''' When True, caught exceptions are rethrown to the caller; when False they are published and
    ''' the method returns False, Nothing, an empty DataSet or a RowsAffected table instead.
    ''' </summary>
    Private _RasieErrors As Boolean = True
    Public Property RasieErrors() As Boolean
        Get
            Return _RasieErrors
        End Get
        Set(ByVal Value As Boolean)
            _RasieErrors = Value
        End Set
    End Property
    Public Property HasHeader() As Boolean
        Get
            Return _HasHeader
        End Get
        Set(ByVal Value As Boolean)
            _HasHeader = Value
        End Set
    End Property

    Public Property ExcelFile() As String
        Get
            Return _ExcelFile
        End Get
        Set(ByVal Value As String)
            _ExcelFile = Value
        End Set
    End Property


    Public Property Worksheets() As KeyedList
        Get
            Return _Worksheets
        End Get
        Set(ByVal Value As KeyedList)
            _Worksheets = Value
        End Set
    End Property


    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Sets the file and header flag without touching the file, so Worksheets stays empty and a
    ''' later append call will try to create whatever sheet it is given.
    ''' </summary>
    Public Sub New(ByVal tFilename As String, ByVal tHasHeader As Boolean)
        MyBase.New()
        SetExcelFile(tFilename, tHasHeader)
    End Sub

    ''' <summary>
    ''' Only builds state and never reads the file, so it always returns True and the check after
    ''' the call in Open never exits.
    ''' </summary>
    Private Function SetExcelFile(ByVal tFilename As String, Optional ByVal tHasHeader As Boolean = True) As Boolean
        _ExcelFile = tFilename
        _HasHeader = tHasHeader
        ' HDR=YES (tHasHeader) makes Jet take column names from each sheet's first row.
        _Connection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & tFilename & ";Extended Properties=""Excel 8.0;HDR=" & If(tHasHeader, "YES", "NO") & """"
        Return True
    End Function

    Public Function Open(ByVal tFilename As String, ByVal tHasHeader As Boolean, Optional ByRef sheetHash As KeyedList = Nothing, Optional ByVal CreateIfExists As Boolean = True) As Boolean
        ' With CreateIfExists False and the file already present, the function leaves without
        ' changing any state and returns the default False.
        If File.Exists(tFilename) And (Not CreateIfExists) Then Exit Function
        If Not SetExcelFile(tFilename, tHasHeader) Then Exit Function
        Dim excelConnection As OleDbConnection
        Dim blnResult As Boolean = True
        Try
            excelConnection = New OleDbConnection(_Connection)
            excelConnection.Open()
            ' The provider reports each sheet and named range as a schema row; only rows whose
            ' TABLE_TYPE is "TABLE" are recorded below.
            Dim schemaTable As DataTable = excelConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, Nothing)
            Dim row As DataRow
            ' Because sheetHash is ByRef, a caller passing Nothing gets back the new list, and a
            ' caller passing its own list gets its entries kept and the workbook's names added.
            If sheetHash Is Nothing Then sheetHash = New KeyedList()
            If Not schemaTable Is Nothing Then
                For Each row In schemaTable.Rows
                    If row("TABLE_TYPE") = "TABLE" Then
                        ' Names already present are skipped, so reopening with the same list does
                        ' not add a key twice.
                        If Not sheetHash.ContainsKey(row("TABLE_NAME")) Then
                            ' The key is the provider's table name and the value is that name with
                            ' "$" appended.
                            sheetHash.Add(row("TABLE_NAME"), row("TABLE_NAME") & "$")
                        End If
                    End If
                Next
            End If
            ' The stored list is the same object the caller holds through sheetHash, so later
            ' changes to either are seen by both.
            _Worksheets = sheetHash
            excelConnection?.Close()

        Catch ex As Exception
            If _RasieErrors Then Throw ex
            ExceptionManager.Publish(ex)
            blnResult = False
        Finally
            ' Runs on both paths; closing a connection that is already closed or was never created
            ' is harmless here because of the null check and ADO.NET's Close behaviour.
            excelConnection?.Close()
            excelConnection = Nothing
        End Try
        Open = blnResult
    End Function
#Region "Reading of existing Excel file"


    ''' <summary>
    ''' Returns Nothing when the file is missing, the whole sheet as one table on success, and with
    ''' RasieErrors False a DataSet holding one empty table named "blank" on failure, so callers
    ''' that got a DataSet can read Tables(0).
    ''' </summary>
    Public Function ReadSheetDS(ByVal SheetName As String) As DataSet
        If Not File.Exists(_ExcelFile) Then Exit Function
        ' Jet addresses a worksheet as "Name$": "Sheet1" becomes "Sheet1$", while "Sheet1$" is
        ' left as it is.
        If Not SheetName.EndsWith("$") Then SheetName += "$"
        Dim excelConnection As OleDbConnection
        Dim blnResult As Boolean = True
        Try
            excelConnection = New OleDbConnection(_Connection)
            Dim sqlExcel As New OleDbDataAdapter("Select * From [" & SheetName & "]", excelConnection)
            Dim dsCurrent As New DataSet
            ' Fill opens the closed connection itself and closes it again once the rows are
            ' loaded.
            sqlExcel.Fill(dsCurrent)
            excelConnection.Close()
            Return dsCurrent
        Catch ex As Exception
            If _RasieErrors Then Throw ex
            ExceptionManager.Publish(ex)
            Dim dsCurrent As New DataSet
            dsCurrent.Tables.Add(New DataTable("blank"))
            Return dsCurrent
        Finally
            excelConnection = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns a live reader over the sheet; the caller owns it and must close it, which also
    ''' closes the connection.
    ''' </summary>
    Public Function ReadSheetSR(ByVal SheetName As String) As OleDbDataReader
        If Not File.Exists(_ExcelFile) Then Exit Function
        If Not SheetName.EndsWith("$") Then SheetName += "$"
        Dim excelConnection As OleDbConnection
        Dim blnResult As Boolean = True
        Dim dr As OleDbDataReader
        Try
            excelConnection = New OleDbConnection(_Connection)
            excelConnection.Open()
            Dim com As New OleDbCommand("Select * From [" & SheetName & "]", excelConnection)
            ' CloseConnection ties the connection's life to the reader, which is why the success
            ' path does not close the connection here.
            dr = com.ExecuteReader(CommandBehavior.CloseConnection)
            Return dr
        Catch ex As Exception
            ' On failure no reader owns the connection, so it is closed before the error is
            ' rethrown or published.
            excelConnection?.Close()
            If _RasieErrors Then Throw ex
            ExceptionManager.Publish(ex)
            Return Nothing
        Finally
            excelConnection = Nothing
        End Try

    End Function

#End Region


    ''' <summary>
    ''' Creates a sheet from a reader schema table, one row per column with ColumnName,
    ''' BaseTableName, DataType and ColumnSize. ColumnDesc is built by putting each new column in
    ''' front, so the sheet's columns come out in reverse schema order: Id (Int32) then Name
    ''' (String, size 50) gives "Name nvarchar(50), Id integer".
    ''' </summary>
    Public Function AddSheet(ByVal SheetName As String, ByRef schemaTable As DataTable) As Boolean
        Dim blnResult As Boolean = True
        Dim excelConnection As New OleDbConnection

        Dim i As int32
        Dim strName As String
        Dim curColumn As String
        Dim ColumnDesc As String = ""
        Dim strColumn As String
        Dim fieldOrder As New KeyedList
        Try
            excelConnection.ConnectionString = _Connection
            excelConnection.Open()
            Dim command As New OleDbCommand
            command.Connection = excelConnection

            For i = 0 To schemaTable.Rows.Count - 1

                Dim row As System.Data.DataRow = schemaTable.Rows(i)

                ' Get the column name from the row of schema data.
                strName = row("ColumnName")
                ' A repeated column name, as in a join returning two Id columns, is made unique by
                ' prefixing its base table, for example "Orders.Id", or "Unknown.Id" when the
                ' schema gives no base table.
                If fieldOrder.ContainsKey(strName) Then
                    Dim strColName As String = ""
                    If row("BaseTableName") Is System.DBNull.Value Then
                        strColName = "Unknown"
                    Else
                        strColName = row("BaseTableName")
                    End If
                    fieldOrder.Add(strColName & "." & strName, strName)
                    strName = strColName & "." & strName
                Else
                    fieldOrder.Add(strName, strName)
                End If

                ' Maps the .NET type name to a Jet column type; any type not listed, such as
                ' String, falls to the size check below.
                Select Case DirectCast(row("DataType"), System.Type).Name.ToLower
                    Case "decimal"
                        ColumnDesc = strName + " currency, " + ColumnDesc
                    Case "int64"
                        ColumnDesc = strName + " bigint, " + ColumnDesc
                    Case "int16"
                        ColumnDesc = strName + " smallint, " + ColumnDesc
                    Case "float"
                        ColumnDesc = strName + " float, " + ColumnDesc
                    Case "int32"
                        ColumnDesc = strName + " integer, " + ColumnDesc
                    Case "double"
                        ColumnDesc = strName + " double, " + ColumnDesc
                    Case "boolean"
                        ColumnDesc = strName + " bit, " + ColumnDesc
                    Case "byte"
                        ColumnDesc = strName + " binary, " + ColumnDesc
                    Case "datetime"
                        ColumnDesc = strName + " date, " + ColumnDesc
                    Case Else
                        ' A column of size 50 becomes nvarchar(50); a size above 255, for example
                        ' 4000, becomes ntext.
                        If row("ColumnSize") <= 255 Then
                            ColumnDesc = strName + " nvarchar(" & row("ColumnSize") & "), " & ColumnDesc
                        Else
                            ColumnDesc = strName + " ntext, " & ColumnDesc
                        End If
                End Select
            Next

            ' Drops the trailing ", " left by the first column added; with no columns ColumnDesc
            ' is empty, Substring throws and the method fails through the catch.
            ColumnDesc = ColumnDesc.Substring(0, ColumnDesc.Length - 2)

            ' The sheet name is used without "$" or brackets, and the column names are inserted
            ' unquoted.
            command.CommandText = "CREATE TABLE " & SheetName & " (" & ColumnDesc & ")"
            command.ExecuteNonQuery()
            excelConnection.Close()

        Catch ex As Exception
            If _RasieErrors Then Throw ex
            ExceptionManager.Publish(ex)
            blnResult = False
        Finally
            excelConnection?.Close()
            excelConnection = Nothing
        End Try
        Return blnResult
    End Function

    ''' <summary>
    ''' Same as the overload above but driven by DataTable columns; DataTable column names are
    ''' already unique, so no base-table prefixing is needed.
    ''' </summary>
    Public Function AddSheet(ByVal SheetName As String, ByRef schemaTable As DataColumnCollection) As Boolean
        Dim blnResult As Boolean = True
        Dim excelConnection As New OleDbConnection

        Dim i As int32
        Dim strName As String
        Dim curColumn As String = ""
        Dim ColumnDesc As String = ""
        Dim strColumn As String = ""
        Dim fieldOrder As New KeyedList
        Try
            excelConnection.ConnectionString = _Connection
            excelConnection.Open()
            Dim command As New OleDbCommand
            command.Connection = excelConnection

            For i = 0 To schemaTable.Count - 1

                Dim column As DataColumn = schemaTable(i)

                ' Get the column name.
                strName = column.ColumnName
                fieldOrder.Add(strName, strName)
                Select Case column.DataType.Name.ToLower
                    Case "decimal"
                        ColumnDesc = strName + " currency, " + ColumnDesc
                    Case "int64"
                        ColumnDesc = strName + " bigint, " + ColumnDesc
                    Case "int16"
                        ColumnDesc = strName + " smallint, " + ColumnDesc
                    Case "float"
                        ColumnDesc = strName + " float, " + ColumnDesc
                    Case "int32"
                        ColumnDesc = strName + " integer, " + ColumnDesc
                    Case "double"
                        ColumnDesc = strName + " double, " + ColumnDesc
                    Case "boolean"
                        ColumnDesc = strName + " bit, " + ColumnDesc
                    Case "byte"
                        ColumnDesc = strName + " binary, " + ColumnDesc
                    Case "datetime"
                        ColumnDesc = strName + " date, " + ColumnDesc
                    Case Else
                        ' MaxLength is -1 when a column has no length limit, so such text columns
                        ' become ntext, as do those longer than 255.
                        If column.MaxLength >= 0 AndAlso column.MaxLength <= 255 Then
                            ColumnDesc = strName + " nvarchar(" & column.MaxLength & "), " & ColumnDesc
                        Else
                            ColumnDesc = strName + " ntext, " & ColumnDesc
                        End If
                End Select
            Next

            ColumnDesc = ColumnDesc.Substring(0, ColumnDesc.Length - 2)

            command.CommandText = "CREATE TABLE " & SheetName & " (" & ColumnDesc & ")"
            command.ExecuteNonQuery()
            excelConnection.Close()

        Catch ex As Exception
            If _RasieErrors Then Throw ex
            ExceptionManager.Publish(ex)
            blnResult = False
        Finally
            excelConnection?.Close()
            excelConnection = Nothing
        End Try
        Return blnResult
    End Function

    ''' <summary>
    ''' Copies every row of the reader's current result into the sheet, creating the sheet first
    ''' when Worksheets does not list it. The reader is closed on every path, including the early
    ''' Return when AddSheet fails.
    ''' </summary>
    Public Function AppendReader(ByVal SheetName As String, ByRef reader As SqlClient.SqlDataReader, Optional ByVal CreateIfNew As Boolean = True) As Boolean
        Dim blnResult As Boolean = True
        Dim fieldOrder As New KeyedList
        Dim columnSizes As New KeyedList
        Dim excelConnection As OleDbConnection
        Try
            ' The lookup tries the name as passed and with "$" added, against the
            ' TABLE_NAME keys stored by Open. The Worksheets list only changes when Open runs, so
            ' sheets created here are not added to it.
            If Not Worksheets.ContainsKey(SheetName) AndAlso Not Worksheets.ContainsKey(SheetName & "$") Then
                If Not AddSheet(SheetName, reader.GetSchemaTable) Then Return False
            End If

            excelConnection = New OleDbConnection(_Connection)


            If Not SheetName.EndsWith("$") Then SheetName += "$"

            Dim daExcel As New OleDbDataAdapter("Select * From [" & SheetName & "]", excelConnection)

            Dim dsCurrent As New DataSet
            ' Loads the sheet's existing rows as well; they stay unchanged in the DataSet, so
            ' Update below only sends the rows added in the loop.
            daExcel.Fill(dsCurrent, "MyExcelTable")


            Dim schemaTable As DataTable = reader.GetSchemaTable()
            If Not schemaTable Is Nothing Then
                Dim i As int32
                Dim strName As String
                Dim curColumn As String = ""
                Dim strColumn As String = ""
                For i = 0 To schemaTable.Rows.Count - 1

                    Dim row As System.Data.DataRow = schemaTable.Rows(i)

                    ' Get the column name from the row of schema data.
                    strName = row("ColumnName")
                    ' Uses the same base-table prefix rule as AddSheet, so names here match the
                    ' columns AddSheet created.
                    If fieldOrder.ContainsKey(strName) Then
                        Dim strColName As String
                        If row("BaseTableName") Is System.DBNull.Value Then
                            strColName = "Unknown"
                        Else
                            strColName = row("BaseTableName")
                        End If
                        strName = strColName & "." & strName
                    End If


                    ' Columns over 255 in size are tagged "ntext" so their parameter becomes
                    ' LongVarWChar; shorter ones keep their lowercased .NET type name for the
                    ' mapping below.
                    If row("ColumnSize") <= 255 Then
                        fieldOrder.Add(strName, DirectCast(row("DataType"), System.Type).Name.ToLower)
                    Else
                        fieldOrder.Add(strName, "ntext")
                    End If
                    columnSizes.Add(strName, row("ColumnSize"))
                Next
                Dim column As String
                ' For schema columns Id and Name this builds "Id, Name" and "?, ?", giving INSERT
                ' INTO [Sheet1$] (Id, Name) VALUES (?, ?).
                For Each column In fieldOrder.Keys
                    curColumn += column + ", "
                    strColumn += "?, "
                Next
                curColumn = curColumn.Substring(0, curColumn.Length - 2)
                strColumn = strColumn.Substring(0, strColumn.Length - 2)
                daExcel.InsertCommand = New OleDbCommand("INSERT INTO [" & SheetName & "] (" & curColumn & ") VALUES (" & strColumn & ")", excelConnection)
                ' OleDb binds "?" placeholders by position, so parameters must be added in the
                ' same fieldOrder.Keys sequence used for the column list above; the "@" names only
                ' label them.
                For Each column In fieldOrder.Keys
                    Try
                        Dim myNewParam As OleDbParameter
                        myNewParam = New OleDbParameter()
                        myNewParam.ParameterName = "@" & column
                        Dim tTyp As Object = fieldOrder(column)
                        Select Case tTyp
                            Case "decimal"
                                myNewParam.OleDbType = OleDbType.Decimal
                            Case "int64"
                                myNewParam.OleDbType = OleDbType.BigInt
                            Case "int16"
                                myNewParam.OleDbType = OleDbType.SmallInt
                            Case "float"
                                myNewParam.OleDbType = OleDbType.Currency
                            Case "int32"
                                myNewParam.OleDbType = OleDbType.Integer
                            Case "double"
                                myNewParam.OleDbType = OleDbType.Double
                            Case "boolean"
                                myNewParam.OleDbType = OleDbType.Boolean
                            Case "byte"
                                myNewParam.OleDbType = OleDbType.Binary
                            Case "datetime"
                                myNewParam.OleDbType = OleDbType.Date
                            Case "ntext"
                                myNewParam.OleDbType = OleDbType.LongVarWChar
                            Case Else
                                myNewParam.OleDbType = OleDbType.VarWChar

                        End Select
                        ' The parameter size is the schema ColumnSize, for example 50 for an
                        ' nvarchar(50) source column.
                        myNewParam.Size = columnSizes(column)
                        ' SourceColumn makes Update take each parameter's value from the
                        ' same-named column of every added row.
                        myNewParam.SourceColumn = column
                        daExcel.InsertCommand.Parameters.Add(myNewParam)
                    Catch ex As Exception
                        ' A parameter that cannot be built marks the result False but the loop and
                        ' the insert continue.
                        blnResult = False
                    End Try
                Next


                While reader.Read()
                    Dim drCurrent As DataRow = dsCurrent.Tables(0).NewRow()
                    Dim ordinal As Integer = 0
                    For Each column In fieldOrder.Keys
                        Try
                            ' Values are read by position, in schema order, and written by
                            ' column name into the table filled from the sheet. With HDR=YES those
                            ' column names come from the sheet's first row, so they must match.
                            drCurrent(column) = reader(ordinal)
                        Catch ex As Exception
                            ' With RasieErrors False a failed cell is published and skipped; the
                            ' row is still added with its remaining values.
                            If _RasieErrors Then Throw ex
                            ExceptionManager.Publish(ex)
                            blnResult = False
                        End Try
                        ordinal += 1
                    Next
                    dsCurrent.Tables(0).Rows.Add(drCurrent)
                End While

                ' Update runs InsertCommand once per row added above, opening and closing the
                ' connection itself.
                daExcel.Update(dsCurrent, "MyExcelTable")
            End If


            excelConnection.Close()

        Catch ex As Exception
            If _RasieErrors Then Throw ex

            ExceptionManager.Publish(ex)
            blnResult = False
        Finally
            ' The caller's reader is closed here even on success, so it cannot be read again after
            ' this call.
            If Not reader Is Nothing Then reader.Close()
            excelConnection = Nothing
        End Try
        Return blnResult
    End Function

    ''' <summary>
    ''' Same flow as AppendReader with a DataTable as source; values are matched by column name
    ''' rather than by position, and the DataTable is left open for further use.
    ''' </summary>
    Public Function AppendDataTable(ByVal SheetName As String, ByRef reader As DataTable, Optional ByVal CreateIfNew As Boolean = True) As Boolean
        Dim blnResult As Boolean = True
        Dim fieldOrder As New KeyedList
        Dim columnSizes As New KeyedList
        Dim excelConnection As OleDbConnection
        Try
            If Not Worksheets.ContainsKey(SheetName) AndAlso Not Worksheets.ContainsKey(SheetName & "$") Then
                ' The DataTable's own columns drive the CREATE TABLE, so a new sheet gets exactly
                ' its column names.
                If Not AddSheet(SheetName, reader.Columns) Then Return False
            End If

            excelConnection = New OleDbConnection(_Connection)


            If Not SheetName.EndsWith("$") Then SheetName += "$"

            Dim daExcel As New OleDbDataAdapter("Select * From [" & SheetName & "]", excelConnection)

            Dim dsCurrent As New DataSet
            daExcel.Fill(dsCurrent, "MyExcelTable")


            Dim column As DataColumn
            Dim i As Integer
            Dim strName As String
            Dim curColumn As String = ""
            Dim strColumn As String = ""
            For i = 0 To reader.Columns.Count - 1
                column = reader.Columns(i)
                strName = column.ColumnName
                ' MaxLength -1 (no limit) or above 255 tags the column "ntext"; the raw MaxLength,
                ' including -1, is still kept as the parameter size below.
                If column.MaxLength >= 0 AndAlso column.MaxLength <= 255 Then
                    fieldOrder.Add(strName, DirectCast(column.DataType, System.Type).Name.ToLower)
                Else
                    fieldOrder.Add(strName, "ntext")
                End If

                columnSizes.Add(strName, column.MaxLength)
            Next
            Dim columname As String
            For Each columname In fieldOrder.Keys
                ' Builds the column list and the matching "?" list in fieldOrder.Keys order, the
                ' same order used to add the parameters.
                curColumn += columname + ", "
                strColumn += "?, "
            Next
            curColumn = curColumn.Substring(0, curColumn.Length - 2)
            strColumn = strColumn.Substring(0, strColumn.Length - 2)
            daExcel.InsertCommand = New OleDbCommand("INSERT INTO [" & SheetName & "] (" & curColumn & ") VALUES (" & strColumn & ")", excelConnection)
            For Each columname In fieldOrder.Keys
                Try
                    Dim myNewParam As OleDbParameter
                    myNewParam = New OleDbParameter()
                    myNewParam.ParameterName = "@" & columname
                    Dim tTyp As Object = fieldOrder(columname)
                    Select Case tTyp
                        Case "decimal"
                            myNewParam.OleDbType = OleDbType.Decimal
                        Case "int64"
                            myNewParam.OleDbType = OleDbType.BigInt
                        Case "int16"
                            myNewParam.OleDbType = OleDbType.SmallInt
                        Case "float"
                            myNewParam.OleDbType = OleDbType.Currency
                        Case "int32"
                            myNewParam.OleDbType = OleDbType.Integer
                        Case "double"
                            myNewParam.OleDbType = OleDbType.Double
                        Case "boolean"
                            myNewParam.OleDbType = OleDbType.Boolean
                        Case "byte"
                            myNewParam.OleDbType = OleDbType.Binary
                        Case "datetime"
                            myNewParam.OleDbType = OleDbType.Date
                        Case "ntext"
                            myNewParam.OleDbType = OleDbType.LongVarWChar
                        Case Else
                            myNewParam.OleDbType = OleDbType.VarWChar

                    End Select
                    myNewParam.Size = columnSizes(columname)
                    myNewParam.SourceColumn = columname
                    daExcel.InsertCommand.Parameters.Add(myNewParam)
                Catch ex As Exception
                    blnResult = False
                End Try
            Next


            Dim tRow As DataRow
            For Each tRow In reader.Rows
                Dim drCurrent As DataRow = dsCurrent.Tables(0).NewRow()
                Dim tCol As String
                For Each tCol In fieldOrder.Keys
                    Try
                        ' Copies each value by column name, so the sheet's columns must carry the
                        ' DataTable's names, which holds for a sheet made by AddSheet or one whose
                        ' header row uses them.
                        drCurrent(tCol) = tRow(tCol)
                    Catch ex As Exception
                        If _RasieErrors Then Throw ex
                        ExceptionManager.Publish(ex)
                        blnResult = False
                    End Try
                Next
                dsCurrent.Tables(0).Rows.Add(drCurrent)
            Next

            ' Sends only the newly added rows to the sheet through the parameterized INSERT.
            daExcel.Update(dsCurrent, "MyExcelTable")


            excelConnection.Close()

        Catch ex As Exception
            If _RasieErrors Then Throw ex
            ExceptionManager.Publish(ex)
            blnResult = False
        Finally
            excelConnection = Nothing
        End Try
        Return blnResult
    End Function

    ''' <summary>
    ''' Copies every result set of the reader into its own DataTable, in order. A result with rows
    ''' keeps its columns and values; a statement with no result columns becomes a one-column
    ''' "RowsAffected" table holding reader.RecordsAffected.
    ''' </summary>
    Public Function convertFullReaderToDataSet(ByRef reader As SqlClient.SqlDataReader) As DataSet
        Dim blnResult As Boolean = True
        Dim ds As New DataSet
        Dim dt As New DataTable
        Dim fieldOrder As New KeyedList
        Try
            ' The loop body handles the current result before NextResult is tried, so a reader
            ' with a single result still yields one table.
            Do
                dt = New DataTable
                fieldOrder = New KeyedList
                Dim schemaTable As DataTable = reader.GetSchemaTable()
                Dim column As DataColumn
                If Not schemaTable Is Nothing Then
                    Dim i As int32
                    Dim strName As String
                    Dim curColumn As String
                    For i = 0 To schemaTable.Rows.Count - 1

                        Dim row As System.Data.DataRow = schemaTable.Rows(i)

                        ' Get the column name from the row of schema data.
                        strName = row("ColumnName")
                        ' Duplicate names get the base-table prefix, for example a second Id from
                        ' table Orders becomes "Orders.Id", because a DataTable cannot hold two
                        ' columns of the same name.
                        If fieldOrder.ContainsKey(strName) Then
                            If row("BaseTableName") Is System.DBNull.Value Then
                                curColumn = "Unknown"
                            Else
                                curColumn = row("BaseTableName")
                            End If
                            fieldOrder.Add(curColumn & "." & strName, Nothing)
                            strName = curColumn & "." & strName
                        Else
                            fieldOrder.Add(strName, Nothing)
                        End If
                        column = New DataColumn(strName, DirectCast(row("DataType"), System.Type))
                        dt.Columns.Add(column)
                    Next
                    ds.Tables.Add(dt)
                    ' Columns were added in schema order, so value i from GetValue lands in column
                    ' i; DBNull values are stored as they are.
                    While reader.Read()
                        Dim dr As DataRow = dt.NewRow()
                        For i = 0 To reader.FieldCount - 1
                            dr(i) = reader.GetValue(i)
                        Next
                        dt.Rows.Add(dr)
                    End While
                Else
                    ' GetSchemaTable returns Nothing for a result with no columns, such as one
                    ' from an UPDATE, so only the affected-row count is recorded.
                    column = New DataColumn("RowsAffected")
                    dt.Columns.Add(column)
                    ds.Tables.Add(dt)
                    Dim dr As DataRow = dt.NewRow()
                    dr(0) = reader.RecordsAffected
                    dt.Rows.Add(dr)
                End If
            Loop Until Not reader.NextResult()
        Catch ex As Exception
            If _RasieErrors Then Throw ex
            ExceptionManager.Publish(ex)
            Dim column As New DataColumn("RowsAffected")
            dt.Columns.Add(column)
            ' The failing table may already belong to the DataSet, and adding it a second time
            ' would throw, so it is added only when it has no DataSet yet.
            If dt.DataSet Is Nothing Then ds.Tables.Add(dt)
            Dim dr As DataRow = dt.NewRow()
            dr(column) = reader.RecordsAffected
            dt.Rows.Add(dr)
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' Copies only the row the reader is currently on, without calling Read, so the caller must
    ''' have advanced the reader to a row first; otherwise GetValue throws and the catch path runs.
    ''' </summary>
    Public Function convertCurrentReaderToDataSet(ByRef reader As SqlClient.SqlDataReader) As DataSet
        Dim blnResult As Boolean = True
        Dim ds As New DataSet
        Dim dt As New DataTable
        Dim fieldOrder As New KeyedList
        Dim dr As DataRow
        Dim column As DataColumn
        Try
            Dim schemaTable As DataTable = reader.GetSchemaTable()
            If Not schemaTable Is Nothing Then
                Dim i As int32
                Dim strName As String
                Dim curColumn As String
                For i = 0 To schemaTable.Rows.Count - 1

                    Dim row As System.Data.DataRow = schemaTable.Rows(i)

                    ' Get the column name from the row of schema data.
                    strName = row("ColumnName")
                    If fieldOrder.ContainsKey(strName) Then
                        If row("BaseTableName") Is System.DBNull.Value Then
                            curColumn = "Unknown"
                        Else
                            curColumn = row("BaseTableName")
                        End If
                        fieldOrder.Add(curColumn & "." & strName, Nothing)
                        strName = curColumn & "." & strName
                    Else
                        fieldOrder.Add(strName, Nothing)
                    End If
                    column = New DataColumn(strName, DirectCast(row("DataType"), System.Type))
                    dt.Columns.Add(column)
                Next
                ds.Tables.Add(dt)

                ' One row is built from the current reader position; the reader is not advanced,
                ' so later Read calls continue from this row.
                dr = dt.NewRow()
                For i = 0 To reader.FieldCount - 1
                    dr(i) = reader.GetValue(i)
                Next
                dt.Rows.Add(dr)
            Else
                column = New DataColumn("RowsAffected")
                dt.Columns.Add(column)
                ds.Tables.Add(dt)

                dr = dt.NewRow()
                dr(0) = reader.RecordsAffected
                dt.Rows.Add(dr)
            End If

        Catch ex As Exception
            If _RasieErrors Then Throw ex
            ExceptionManager.Publish(ex)
            column = New DataColumn("RowsAffected")
            dt.Columns.Add(column)
            ' When the error happens after the columns were built, the table is already in the
            ' DataSet, and the RowsAffected column is added beside the copied columns, which stay
            ' DBNull in the new row.
            If dt.DataSet Is Nothing Then ds.Tables.Add(dt)

            dr = dt.NewRow()
            dr(column) = reader.RecordsAffected
            dt.Rows.Add(dr)
        End Try
        Return ds
    End Function
    Public Sub othertypes()
    End Sub

End Class
