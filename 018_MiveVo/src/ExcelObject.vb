' Wraps one Excel workbook reached through the Jet OLE DB provider: it lists the workbook's
' worksheets, reads a sheet into a DataSet or a forward-only reader, creates sheets with CREATE
' TABLE built from a column schema, and appends rows taken from a SqlDataReader or a DataTable.
' SetExcelFile builds the connection string that every later call uses, so the file-taking
' constructor or Open must run (or Connection be set) before reading or writing. Open fills the
' Worksheets list, and the two Append methods consult and extend it to decide whether a sheet must
' be created first. RaiseErrors governs every method: rethrow when True, otherwise publish through
' ExceptionManager and return a failure value. Two further methods copy SqlDataReader results into
' DataSets and touch no workbook state.
Option Explicit On 


Imports System.Data.OleDb
Imports System.IO
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports PriteLix.Support

Public Class ExcelObject

    ''' <summary>
    ''' Only read back by HasHeader; the HDR setting the provider actually uses is baked into
    ''' _Connection when SetExcelFile runs, and that method's own default is True rather than this
    ''' field's False.
    ''' </summary>
    Private _HasHeader As Boolean = False
    Private _ExcelFile As String = ""
    ''' <summary>
    ''' Empty until SetExcelFile runs or Connection is assigned; every OleDbConnection in this class
    ''' is built from it, so an object made with the parameterless constructor cannot reach a
    ''' workbook until one of those happens.
    ''' </summary>
    Private _Connection As String = ""
    ''' <summary>
    ''' Keys are plain sheet names and values the same name with "$" appended; AppendReader and
    ''' AppendDataTable look names up here to decide whether to create the sheet.
    ''' </summary>
    Private _Worksheets As New KeyedList
    ''' <summary>
    ''' When True, caught exceptions are rethrown; when False they are published through
    ''' ExceptionManager and the method returns False, Nothing or a fallback DataSet instead.
    ''' </summary>
    Private _RasieErrors As Boolean = True

    Public Property RaiseErrors() As Boolean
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

    ''' <summary>
    ''' Assigning this replaces the connection string outright, so any OLE DB string can be used; it
    ''' is not cross-checked against ExcelFile or HasHeader.
    ''' </summary>
    Public Property Connection() As String
        Get
            Return _Connection
        End Get
        Set(ByVal Value As String)
            _Connection = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this alone does not rebuild the connection string: ReadSheetDS and ReadSheetSR test
    ''' File.Exists on this path but connect through _Connection, which still names the file last
    ''' passed to SetExcelFile.
    ''' </summary>
    Public Property ExcelFile() As String
        Get
            Return _ExcelFile
        End Get
        Set(ByVal Value As String)
            _ExcelFile = Value
        End Set
    End Property

    ''' <summary>
    ''' Replacing the list changes which sheets the Append methods believe already exist.
    ''' </summary>
    Public Property Worksheets() As KeyedList
        Get
            Return _Worksheets
        End Get
        Set(ByVal Value As KeyedList)
            _Worksheets = Value
        End Set
    End Property

    ''' <summary>
    ''' Leaves the file, header flag and connection string empty; call Open or set Connection before
    ''' any read or append.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Builds the connection string but does not open the workbook or list its sheets, so
    ''' Worksheets stays empty until Open runs and the Append methods will issue CREATE TABLE for
    ''' any sheet name not added to it.
    ''' </summary>
    Public Sub New(ByVal tFilename As String, ByVal tHasHeader As Boolean)
        SetExcelFile(tFilename, tHasHeader)
    End Sub

    ''' <summary>
    ''' Stores the path and header flag and rebuilds _Connection from them. For example, "data.xls"
    ''' with tHasHeader True gives Provider=Microsoft.Jet.OLEDB.4.0;Data Source=data.xls;Extended
    ''' Properties="Excel 8.0;HDR=YES", the doubled quotes producing the inner quotes the provider
    ''' needs around the multi-part Extended Properties value.
    ''' </summary>
    Private Function SetExcelFile(ByVal tFilename As String, Optional ByVal tHasHeader As Boolean = True) As Boolean
        _ExcelFile = tFilename
        _HasHeader = tHasHeader

        ' HDR=YES (tHasHeader) makes Jet read the first row of each sheet as column names, and
        ' Excel 8.0 selects the .xls format.
        _Connection = _
            "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" _
            & tFilename & ";Extended Properties=""Excel 8.0;HDR=" & IIf(tHasHeader, "YES", "NO") & """"

        ' Every path returns True, so callers that test the result always proceed; the useful
        ' effect is the field update.
        Return True
    End Function

    ' Opens the current excel file
    Public Function Open(ByVal tFilename As String, ByVal tHasHeader As Boolean, Optional ByRef sheetHash As KeyedList = Nothing, Optional ByVal CreateIfExists As Boolean = True) As Boolean

        ' Check if file exists
        If File.Exists(tFilename) And CreateIfExists = False Then Exit Function

        ' If using diff file, change to new file
        If SetExcelFile(tFilename, tHasHeader) = False Then Exit Function

        ' Try and get the tables in Excel file
        Dim cn As OleDbConnection
        ' Only the non-raising error path sets this to False; the early Exit Function returns the
        ' Boolean default, so a False result means either the file existed while CreateIfExists
        ' was False or an error was published. In the early-exit case nothing is changed, not even
        ' the connection string.
        Dim response As Boolean = True
        Try
            ' Create the connection
            cn = New OleDbConnection(_Connection)
            ' A missing or unreadable file fails here and goes straight to the Catch, leaving
            ' Worksheets untouched.
            cn.Open()

            ' Get the list of tables in excel file
            Dim schemaTable As System.Data.DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, Nothing)
            Dim schemaRow As DataRow

            ' sheetHash is ByRef, so the list created here is handed back to the caller as well as
            ' stored below.
            If sheetHash Is Nothing Then
                sheetHash = New KeyedList
            End If

            ' The Tables schema rowset has one row per table the provider reports; only rows whose
            ' TABLE_TYPE is "TABLE" are kept as sheets.
            If Not schemaTable Is Nothing Then
                For Each schemaRow In schemaTable.Rows
                    If schemaRow("TABLE_TYPE") = "TABLE" Then
                        ' Names already in a caller-supplied list are skipped, so passing an
                        ' existing list merges the workbook's sheets into it without duplicate
                        ' keys.
                        If Not sheetHash.ContainsKey(schemaRow("TABLE_NAME")) Then
                            sheetHash.Add(schemaRow("TABLE_NAME"), schemaRow("TABLE_NAME") & "$")
                        End If
                    End If
                Next
            End If

            ' The object now holds the same list instance as the caller's sheetHash, so later
            ' additions by AppendReader or AppendDataTable show up in the caller's list too.
            _Worksheets = sheetHash

            ' Close the connection
            If Not cn Is Nothing Then
                ' Closing here and again in Finally is harmless; Close may be called on an already
                ' closed OleDbConnection without error.
                cn.Close()
            End If
        Catch ex As Exception
            ' Same error pattern as the rest of the class: rethrow when RaiseErrors is True,
            ' otherwise publish and report failure through the return value.
            If _RasieErrors = True Then
                Throw ex
            Else
                ExceptionManager.Publish(ex)
                response = False
            End If
        Finally
            ' Dont worry about any errors
            If Not cn Is Nothing Then cn.Close()
            cn = Nothing
        End Try

        Return response
    End Function

    ''' <summary>
    ''' Returns Nothing without touching the provider when _ExcelFile does not exist on disk;
    ''' otherwise the whole sheet is read with SELECT *.
    ''' </summary>
    Public Function ReadSheetDS(ByVal SheetName As String) As DataSet

        ' Check if file exists
        If File.Exists(_ExcelFile) = False Then Exit Function
        ' Jet addresses a worksheet as a table named with a trailing "$", so "Orders" becomes
        ' "Orders$" while "Orders$" is left as is.
        If SheetName.EndsWith("$") = False Then
            SheetName = SheetName & "$"
        End If

        Dim cn As OleDbConnection
        Dim response As Boolean = True
        Try
            ' Create the connection
            cn = New OleDbConnection(_Connection)

            Dim sQuery As String = "Select * From [" & SheetName & "]"
            ' The connection is never opened explicitly: Fill opens a closed connection itself and
            ' closes it again when done.
            Dim metAdapter As New OleDbDataAdapter(sQuery, cn)

            Dim DS As New DataSet

            ' Fill the ADAPTER AND POPULATE the dataset
            metAdapter.Fill(DS)
            cn.Close()

            Return DS

        Catch ex As Exception
            If _RasieErrors = True Then
                Throw ex
            Else
                ExceptionManager.Publish(ex)

                ' Looked OK but may actually be a sheet without much value
                ' We add an erroneous table to throw them off
                Dim DS As New DataSet
                ' With RaiseErrors False a failed read still returns a DataSet holding one empty
                ' table named "blank", so callers that index Tables(0) get an empty table rather
                ' than an exception.
                DS.Tables.Add(New DataTable("blank"))
                Return DS
            End If
        Finally
            ' Dont worry about any errors
            cn = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns an open OleDbDataReader over the whole sheet, or Nothing when _ExcelFile is missing
    ''' or, with RaiseErrors False, when the query fails. The caller must close the reader to
    ''' release the connection.
    ''' </summary>
    Public Function ReadSheetSR(ByVal SheetName As String) As OleDbDataReader

        ' Check if file exists
        If File.Exists(_ExcelFile) = False Then Exit Function
        If SheetName.EndsWith("$") = False Then
            SheetName = SheetName & "$"
        End If

        Dim cn As OleDbConnection
        Dim response As Boolean = True
        Try
            ' Create the connection
            cn = New OleDbConnection(_Connection)
            cn.Open()

            ' Create the reader
            Dim cmd As New OleDbCommand("Select * From [" & SheetName & "]", cn)
            ' CloseConnection ties the connection to the returned reader: the caller owns the
            ' reader, and closing it closes the connection. For the same reason cn is closed
            ' only on failure and is otherwise just released in Finally.
            Return cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Catch ex As Exception
            ' Only here is the connection closed directly; on success it must stay open for the
            ' reader.
            If Not cn Is Nothing Then cn.Close()
            If _RasieErrors = True Then
                Throw ex
            Else
                ExceptionManager.Publish(ex)
                ' Assigning the function name sets the return value; execution then runs Finally
                ' and returns Nothing.
                ReadSheetSR = Nothing
            End If
        Finally
            ' Dont worry about any errors
            cn = Nothing
        End Try

    End Function

    ' Adds a worksheet to this excel file
    Public Function AddSheet(ByVal SheetName As String, ByRef schemaTable As DataTable) As Boolean
        ' Builds a CREATE TABLE statement from a schema table in the form GetSchemaTable returns,
        ' one row per column with ColumnName, BaseTableName, DataType and ColumnSize, and runs it
        ' so the provider adds a worksheet with those columns. Returns True on success, or False
        ' with RaiseErrors False when any step fails.
        Dim i As Integer
        Dim response As Boolean = True
        ' Created outside the Try so Finally can always call Close on it, even if opening never
        ' succeeded.
        Dim cn As New OleDbConnection
        ' Holds each column name already used, so a repeated name can be qualified before it
        ' reaches the DDL.
        Dim fieldList As New KeyedList
        Try

            ' The inner Catch handles the error; the outer Finally closes the connection on every
            ' path, including a rethrow.
            Try
                ' Create the connection
                cn.ConnectionString = _Connection
                cn.Open()

                Dim cmd As New OleDbCommand
                cmd.Connection = cn

                ' Build the query to create the table
                Dim sQuery As String
                Dim cFieldName As String
                sQuery = ""
                For i = 0 To schemaTable.Rows.Count - 1
                    Dim schemaRow As DataRow = schemaTable.Rows(i)
                    ' Get the basic column name

                    cFieldName = schemaRow("ColumnName")

                    ' Check if field already exists
                    ' Happens with key fields
                    If fieldList.ContainsKey(cFieldName) Then
                        ' A name seen before is prefixed with its base table, or "Unknown" when
                        ' the schema has none. For two columns named ID where the second comes
                        ' from Customers, the DDL gets [ID] and [Customers.ID].
                        Dim cBaseTableName As String
                        If schemaRow("BaseTableName") Is DBNull.Value Then
                            cBaseTableName = "Unknown"
                        Else
                            cBaseTableName = schemaRow("BaseTableName")
                        End If
                        fieldList.Add(cBaseTableName & "." & cFieldName, cFieldName)
                        cFieldName = cBaseTableName & "." & cFieldName
                    Else
                        fieldList.Add(cFieldName, cFieldName)
                    End If

                    ' Get the dataype
                    Select Case CType(schemaRow("DataType"), Type).Name.ToLower
                        ' Maps the lower-cased .NET type name to a Jet column type; each entry
                        ' appends "[name] type, " and the trailing separator is trimmed after the
                        ' loop.
                        Case "decimal"
                            sQuery = sQuery & "[" & cFieldName & "] currency, "
                        Case "int64"
                            sQuery = sQuery & "[" & cFieldName & "] bigint, "
                        Case "int16"
                            sQuery = sQuery & "[" & cFieldName & "] smallint, "
                        Case "float"
                            sQuery = sQuery & "[" & cFieldName & "] float, "
                        Case "int32"
                            sQuery = sQuery & "[" & cFieldName & "] integer, "
                        Case "double"
                            sQuery = sQuery & "[" & cFieldName & "] double, "
                        Case "boolean"
                            sQuery = sQuery & "[" & cFieldName & "] bit, "
                        Case "byte"
                            sQuery = sQuery & "[" & cFieldName & "] binary, "
                        ' Byte-array columns are left out of the sheet entirely, and AppendReader
                        ' skips them too so the insert columns match.
                        Case "byte[]"
                            ' Not sure we can do this we just ignore
                            Continue For
                        Case "datetime"
                            sQuery = sQuery & "[" & cFieldName & "] date, "
                        Case Else
                            ' Any other type, strings included, becomes text sized by ColumnSize:
                            ' a size of 50 yields nvarchar(50), while 256 or more yields ntext.
                            If schemaRow("ColumnSize") <= 255 Then
                                sQuery = sQuery & "[" & cFieldName & "] nvarchar(" & schemaRow("ColumnSize") & "), "
                            Else
                                sQuery = sQuery & "[" & cFieldName & "] ntext, "
                            End If
                    End Select
                Next

                ' Drops the final ", ". If no column was emitted, for instance when every column
                ' is a byte array, sQuery is empty and Substring throws, which the Catch below
                ' handles like any other failure.
                sQuery = sQuery.Substring(0, sQuery.Length - 2)

                ' SheetName is placed into the statement as given, unbracketed and without "$";
                ' CREATE TABLE through the Excel provider adds a new worksheet whose first row
                ' holds the column names.
                cmd.CommandText = "CREATE TABLE " & SheetName & " (" & sQuery & ")"
                cmd.ExecuteNonQuery()

                ' Close the connection
                cn.Close()
            Catch ex As Exception
                If _RasieErrors = True Then
                    Throw ex
                Else
                    ExceptionManager.Publish(ex)
                    response = False
                End If
            End Try
        Finally
            ' Dont worry about any errors
            cn.Close()
            ' Close on a connection that never opened, or was already closed above, does not
            ' throw.
            cn = Nothing
        End Try

        Return response
    End Function

    ' Adds a worksheet to this excel file
    Public Function AddSheet(ByVal SheetName As String, ByRef schemaTable As DataColumnCollection) As Boolean
        ' Same as the schema-table overload but driven by a DataTable's Columns: types come from
        ' DataColumn.DataType and text size from MaxLength. Column names are written without
        ' brackets, and no duplicate qualification is done because a DataColumnCollection cannot
        ' hold two columns of the same name.
        Dim i As Integer
        Dim response As Boolean = True
        Dim cn As New OleDbConnection
        Dim fieldList As New KeyedList
        Try

            Try
                ' Create the connection
                cn.ConnectionString = _Connection
                cn.Open()

                Dim cmd As New OleDbCommand
                cmd.Connection = cn

                ' Build the query to create the table
                Dim sQuery As String
                Dim cFieldName As String
                sQuery = ""
                For i = 0 To schemaTable.Count - 1
                    Dim schemaRow As DataColumn = schemaTable(i)
                    ' Get the basic column name

                    cFieldName = schemaRow.ColumnName

                    fieldList.Add(cFieldName, cFieldName)

                    ' Get the dataype
                    Select Case schemaRow.DataType.Name.ToLower
                        Case "decimal"
                            sQuery = sQuery & cFieldName & " currency, "
                        Case "int64"
                            sQuery = sQuery & cFieldName & " bigint, "
                        Case "int16"
                            sQuery = sQuery & cFieldName & " smallint, "
                        Case "float"
                            sQuery = sQuery & cFieldName & " float, "
                        Case "int32"
                            sQuery = sQuery & cFieldName & " integer, "
                        Case "double"
                            sQuery = sQuery & cFieldName & " double, "
                        Case "boolean"
                            sQuery = sQuery & cFieldName & " bit, "
                        Case "byte[]"
                            ' Not sure we can do this we just ignore
                            Continue For
                        Case "byte"
                            sQuery = sQuery & cFieldName & " binary, "
                        Case "datetime"
                            sQuery = sQuery & cFieldName & " date, "
                        Case Else
                            ' MaxLength is -1 when no limit was set, so such columns fall to
                            ' ntext; a limit of 100 gives nvarchar(100), and anything over 255
                            ' gives ntext.
                            If schemaRow.MaxLength >= 0 AndAlso schemaRow.MaxLength <= 255 Then
                                sQuery = sQuery & cFieldName & " nvarchar(" & schemaRow.MaxLength & "), "
                            Else
                                sQuery = sQuery & cFieldName & " ntext, "
                            End If
                    End Select
                Next

                ' Same trimming as above; an empty column list makes Substring throw and the
                ' method report failure.
                sQuery = sQuery.Substring(0, sQuery.Length - 2)

                cmd.CommandText = "CREATE TABLE " & SheetName & " (" & sQuery & ")"
                cmd.ExecuteNonQuery()

                ' Close the connection
                cn.Close()
            Catch ex As Exception
                If _RasieErrors = True Then
                    Throw ex
                Else
                    ExceptionManager.Publish(ex)
                    response = False
                End If
            End Try
        Finally
            ' Dont worry about any errors
            cn.Close()
            cn = Nothing
        End Try

        Return response
    End Function

    ''' <summary>
    ''' Appends every remaining row of a SqlDataReader to a sheet, creating the sheet first from the
    ''' reader's schema when Worksheets does not list it. The existing sheet is loaded into a
    ''' DataSet, a positional INSERT command is built, new rows are added to the DataSet and Update
    ''' writes them. The reader is closed on exit whenever it is not Nothing, so the caller cannot
    ''' reuse it.
    ''' </summary>
    Public Function AppendReader(ByVal SheetName As String, ByRef reader As SqlDataReader, Optional ByVal CreateIfNew As Boolean = True) As Boolean
        Dim i As Integer
        Dim response As Boolean = True
        ' Maps each column name that will be written to a type key (a lower-cased .NET type name
        ' or "ntext"), and lengthList gives the matching parameter size.
        Dim fieldList As New KeyedList
        Dim lengthList As New KeyedList
        Dim cn As OleDbConnection

        Try

            ' Make sure doesnt already exist
            ' Check if worksheet exists, if not create it
            If Worksheets.ContainsKey(SheetName) = False Then
                ' The lookup above uses the name before "$" is appended, so it must match the key
                ' form stored by Open. AddSheet does not add the new sheet to Worksheets, so it
                ' is recorded here once created.
                If Me.AddSheet(SheetName, reader.GetSchemaTable) = False Then
                    Return False
                End If
                Worksheets.Add(SheetName, SheetName & "$")
            End If

            ' Not opened here; Fill and Update open and close it as each needs.
            cn = New OleDbConnection(_Connection)

            If SheetName.EndsWith("$") = False Then
                SheetName = SheetName & "$"
            End If

            ' Get current data in sheet
            Dim metAdapter As New OleDbDataAdapter("Select * From [" & SheetName & "]", cn)
            Dim DS As New DataSet
            ' Loading the sheet first gives DS.Tables(0) the sheet's own columns, so NewRow below
            ' produces rows shaped like the sheet. The loaded rows come in Unchanged, so Update
            ' later writes only the rows added here.
            metAdapter.Fill(DS, "MyExcelTable")

            ' The same schema is read again; the loop must name and filter columns exactly as
            ' AddSheet did so the insert matches the sheet's columns.
            Dim schemaTable As DataTable = reader.GetSchemaTable

            ' Build the insert command
            ' Filter the column names to only include those we are storing
            If Not schemaTable Is Nothing Then
                Dim sQuery As String
                Dim qQuery As String
                Dim cFieldName As String
                sQuery = ""
                qQuery = ""
                For i = 0 To schemaTable.Rows.Count - 1
                    Dim schemaRow As DataRow = schemaTable.Rows(i)
                    ' Byte-array columns were never created in the sheet, so they are skipped here
                    ' as well.
                    If CType(schemaRow("DataType"), Type).Name.ToLower = "byte[]" Then
                        ' Not sure we can do this we just ignore
                        Continue For
                    End If
                    ' Get the basic column name
                    cFieldName = schemaRow("ColumnName")

                    ' Check if field already exists
                    ' Happens with key fields
                    If fieldList.ContainsKey(cFieldName) Then
                        Dim cBaseTableName As String
                        If schemaRow("BaseTableName") Is DBNull.Value Then
                            cBaseTableName = "Unknown"
                        Else
                            cBaseTableName = schemaRow("BaseTableName")
                        End If
                        ' Qualifies a repeated name the same way AddSheet does, for example ID
                        ' becoming Customers.ID.
                        cFieldName = cBaseTableName & "." & cFieldName
                    End If

                    ' Get the dataype and size for nvarchar
                    If schemaRow("ColumnSize") <= 255 Then
                        ' Columns longer than 255 are keyed "ntext" whatever their type, matching
                        ' the ntext column AddSheet created; others keep their type name. A string
                        ' column of size 4000 gets "ntext", an int column of size 4 gets "int32".
                        fieldList.Add(cFieldName, CType(schemaRow("DataType"), Type).Name.ToLower)
                    Else
                        fieldList.Add(cFieldName, "ntext")
                    End If
                    lengthList.Add(cFieldName, schemaRow("ColumnSize"))


                Next

                ' Both this loop and the parameter loop below walk fieldList.Keys, so the column
                ' list and the parameters come out in the same order.
                For Each cFieldName In fieldList.Keys
                    sQuery = sQuery & "[" & cFieldName & "], "
                    ' Every placeholder is identical, so prepending instead of appending does not
                    ' matter; three fields give "?, ?, ?" once the trailing ", " is cut.
                    qQuery = "?, " & qQuery
                Next

                sQuery = sQuery.Substring(0, sQuery.Length - 2)
                qQuery = qQuery.Substring(0, qQuery.Length - 2)

                metAdapter.InsertCommand = New OleDbCommand("INSERT INTO [" & SheetName & "] (" & sQuery & ") VALUES (" & qQuery & ")", cn)

                ' Build the parameters
                For Each cFieldName In fieldList.Keys
                    Try
                        Dim p As New OleDbParameter
                        ' OLE DB binds "?" placeholders by position, not by name, so the
                        ' ParameterName is only a label and the order in which parameters are
                        ' added is what counts.
                        p.ParameterName = "@" & cFieldName
                        Select Case fieldList.Item(cFieldName)
                            Case "decimal"
                                p.OleDbType = OleDbType.Currency
                            Case "int64"
                                p.OleDbType = OleDbType.BigInt
                            Case "int16"
                                p.OleDbType = OleDbType.SmallInt
                            Case "float"
                                p.OleDbType = OleDbType.Single
                            Case "int32"
                                p.OleDbType = OleDbType.Integer
                            Case "double"
                                p.OleDbType = OleDbType.Double
                            Case "boolean"
                                p.OleDbType = OleDbType.Boolean
                            Case "byte"
                                p.OleDbType = OleDbType.Binary
                            Case "datetime"
                                p.OleDbType = OleDbType.Date
                            Case "ntext"
                                p.OleDbType = OleDbType.LongVarWChar
                            Case Else
                                p.OleDbType = OleDbType.VarWChar
                        End Select
                        p.Size = lengthList.Item(cFieldName)
                        ' SourceColumn tells Update which DataRow column supplies this parameter
                        ' for each inserted row.
                        p.SourceColumn = cFieldName
                        metAdapter.InsertCommand.Parameters.Add(p)
                    Catch ex As Exception
                        ' A failed parameter is skipped without rethrowing regardless of
                        ' RaiseErrors; the method carries on and returns False unless a later
                        ' error is rethrown.
                        response = False
                    End Try
                Next

                ' Build the row to add
                ' We need to check the columns so we need to check if exists in ds or in reader
                While (reader.Read())
                    ' Each reader row becomes one new row in the loaded table; the column name
                    ' must exist both in the reader and in the sheet, or the assignment throws and
                    ' is handled per RaiseErrors.
                    Dim r As DataRow = DS.Tables(0).NewRow()

                    For Each cFieldName In fieldList.Keys
                        Try
                            Select Case fieldList.Item(cFieldName)
                                Case "decimal"
                                    ' Each value passes through DBConvertNulls.CDBNull with a type
                                    ' tag picked from the field's key; "float" uses the Decimal
                                    ' tag and both "ntext" and unknown keys use String.
                                    r(cFieldName) = DBConvertNulls.CDBNull(reader(cFieldName), DBConvertNulls.DBDataTypes.Decimal)
                                Case "int64"
                                    r(cFieldName) = DBConvertNulls.CDBNull(reader(cFieldName), DBConvertNulls.DBDataTypes.Int64)
                                Case "int16"
                                    r(cFieldName) = DBConvertNulls.CDBNull(reader(cFieldName), DBConvertNulls.DBDataTypes.Int16)
                                Case "float"
                                    r(cFieldName) = DBConvertNulls.CDBNull(reader(cFieldName), DBConvertNulls.DBDataTypes.Decimal)
                                Case "int32"
                                    r(cFieldName) = DBConvertNulls.CDBNull(reader(cFieldName), DBConvertNulls.DBDataTypes.Int32)
                                Case "double"
                                    r(cFieldName) = DBConvertNulls.CDBNull(reader(cFieldName), DBConvertNulls.DBDataTypes.Double)
                                Case "boolean"
                                    r(cFieldName) = DBConvertNulls.CDBNull(reader(cFieldName), DBConvertNulls.DBDataTypes.Boolean)
                                Case "byte"
                                    r(cFieldName) = DBConvertNulls.CDBNull(reader(cFieldName), DBConvertNulls.DBDataTypes.Binary)
                                Case "datetime"
                                    r(cFieldName) = DBConvertNulls.CDBNull(reader(cFieldName), DBConvertNulls.DBDataTypes.DateTime)
                                Case "ntext"
                                    r(cFieldName) = DBConvertNulls.CDBNull(reader(cFieldName), DBConvertNulls.DBDataTypes.String)
                                Case Else
                                    r(cFieldName) = DBConvertNulls.CDBNull(reader(cFieldName), DBConvertNulls.DBDataTypes.String)
                            End Select
                        Catch ex As Exception
                            If _RasieErrors = True Then
                                Throw ex
                            Else
                                ExceptionManager.Publish(ex)
                                response = False
                            End If
                        End Try
                    Next
                    DS.Tables(0).Rows.Add(r)
                End While

                ' Runs InsertCommand once per row added in the loop above; rows loaded by Fill are
                ' not sent back.
                metAdapter.Update(DS, "MyExcelTable")
            End If

            cn.Close()

        Catch ex As Exception
            If _RasieErrors = True Then
                Throw ex
            Else
                ExceptionManager.Publish(ex)
                response = False
            End If
        Finally
            If Not reader Is Nothing Then
                ' Runs even after the early Return False above, so the caller's reader is closed
                ' on every path.
                reader.Close()
            End If
            ' Dont worry about any errors
            cn = Nothing
        End Try

        Return response
    End Function

    ''' <summary>
    ''' Appends every row of a DataTable to a sheet, creating it from the table's Columns when
    ''' Worksheets does not list it, by the same load, insert and update sequence as AppendReader.
    ''' Values are copied as they are, by column name, and the source table is only read.
    ''' </summary>
    Public Function AppendDataTable(ByVal SheetName As String, ByRef reader As DataTable, Optional ByVal CreateIfNew As Boolean = True) As Boolean
        Dim i As Integer
        Dim response As Boolean = True
        Dim fieldList As New KeyedList
        Dim lengthList As New KeyedList
        Dim cn As OleDbConnection

        Try

            ' Make sure doesnt already exist
            ' Check if worksheet exists, if not create it
            If Worksheets.ContainsKey(SheetName) = False Then
                ' The DataColumnCollection overload of AddSheet is chosen here, so the sheet's
                ' columns follow DataColumn types and MaxLength.
                If Me.AddSheet(SheetName, reader.Columns) = False Then
                    Return False
                End If
                Worksheets.Add(SheetName, SheetName & "$")
            End If

            cn = New OleDbConnection(_Connection)

            If SheetName.EndsWith("$") = False Then
                SheetName = SheetName & "$"
            End If

            ' Get current data in sheet
            Dim metAdapter As New OleDbDataAdapter("Select * From [" & SheetName & "]", cn)
            Dim DS As New DataSet
            ' As in AppendReader, loading the sheet gives the target table the sheet's columns and
            ' keeps the existing rows out of the insert.
            metAdapter.Fill(DS, "MyExcelTable")

            Dim schemaTable As DataColumnCollection = reader.Columns


            ' Build the insert command
            ' Filter the column names to only include those we are storing

            Dim sQuery As String
            Dim qQuery As String
            Dim cFieldName As String
            sQuery = ""
            qQuery = ""
            For i = 0 To schemaTable.Count - 1
                Dim schemaRow As DataColumn = schemaTable(i)
                ' Get the basic column name
                cFieldName = schemaRow.ColumnName

                ' Get the dataype and size for nvarchar
                If schemaRow.MaxLength >= 0 AndAlso schemaRow.MaxLength <= 255 Then
                    ' The key follows MaxLength first: a column whose MaxLength is -1, the unset
                    ' value, is keyed "ntext" and gets a LongVarWChar parameter whatever its
                    ' DataType, while a limit of 0 to 255 keeps the lower-cased type name.
                    fieldList.Add(cFieldName, schemaRow.DataType.Name.ToLower)
                Else
                    fieldList.Add(cFieldName, "ntext")
                End If
                lengthList.Add(cFieldName, schemaRow.MaxLength)

            Next

            For Each cFieldName In fieldList.Keys
                ' Unlike AppendReader, the column names here are not bracketed in the INSERT list.
                sQuery = sQuery & cFieldName & ", "
                qQuery = "?, " & qQuery
            Next

            sQuery = sQuery.Substring(0, sQuery.Length - 2)
            qQuery = qQuery.Substring(0, qQuery.Length - 2)

            metAdapter.InsertCommand = New OleDbCommand("INSERT INTO [" & SheetName & "] (" & sQuery & ") VALUES (" & qQuery & ")", cn)

            ' Build the parameters
            For Each cFieldName In fieldList.Keys
                Try
                    Dim p As New OleDbParameter
                    p.ParameterName = "@" & cFieldName
                    Select Case fieldList.Item(cFieldName)
                        Case "decimal"
                            p.OleDbType = OleDbType.Currency
                        Case "int64"
                            p.OleDbType = OleDbType.BigInt
                        Case "int16"
                            p.OleDbType = OleDbType.SmallInt
                        Case "float"
                            p.OleDbType = OleDbType.Single
                        Case "int32"
                            p.OleDbType = OleDbType.Integer
                        Case "double"
                            p.OleDbType = OleDbType.Double
                        Case "boolean"
                            p.OleDbType = OleDbType.Boolean
                        Case "byte"
                            p.OleDbType = OleDbType.Binary
                        Case "datetime"
                            p.OleDbType = OleDbType.Date
                        Case "ntext"
                            p.OleDbType = OleDbType.LongVarWChar
                        Case Else
                            p.OleDbType = OleDbType.VarWChar
                    End Select
                    ' Size is the column's MaxLength, which is -1 for columns without a limit.
                    p.Size = lengthList.Item(cFieldName)
                    p.SourceColumn = cFieldName
                    metAdapter.InsertCommand.Parameters.Add(p)
                Catch ex As Exception
                    response = False
                End Try
            Next

            ' Build the row to add
            ' We need to check the columns so we need to check if exists in ds or in reader
            For Each r As DataRow In reader.Rows
                Dim r2 As DataRow = DS.Tables(0).NewRow()
                For Each cFieldName In fieldList.Keys
                    Try
                        ' Values are copied by name with no type conversion; a column missing from
                        ' the sheet makes this assignment throw, handled per RaiseErrors.
                        r2(cFieldName) = r(cFieldName)
                    Catch ex As Exception
                        If _RasieErrors = True Then
                            Throw ex
                        Else
                            ExceptionManager.Publish(ex)
                            response = False
                        End If
                    End Try
                Next
                DS.Tables(0).Rows.Add(r2)
            Next

            ' Inserts only the rows added in the loop; the sheet's existing rows were loaded as
            ' Unchanged.
            metAdapter.Update(DS, "MyExcelTable")
            cn.Close()

        Catch ex As Exception
            If _RasieErrors = True Then
                Throw ex
            Else
                ExceptionManager.Publish(ex)
                response = False
            End If
        Finally
            ' Dont worry about any errors
            cn = Nothing
        End Try

        Return response
    End Function

    ''' <summary>
    ''' Copies every result set of a SqlDataReader into its own DataTable in a new DataSet, in
    ''' order. A result set with columns becomes a typed table of all its rows; one without columns
    ''' becomes a one-row RowsAffected table. The reader is consumed but not closed.
    ''' </summary>
    Public Function convertFullReaderToDataSet(ByRef reader As SqlDataReader) As System.Data.DataSet
        Dim ds As New DataSet
        Dim myTable As New DataTable
        Dim fieldList As New KeyedList
        Try
            ' The body runs once before NextResult is checked, so the current result set is always
            ' handled and NextResult then advances to each following one.
            Do
                ' Each result set gets its own table
                myTable = New DataTable
                fieldList = New KeyedList
                Dim schemaTable As DataTable
                schemaTable = reader.GetSchemaTable
                ' GetSchemaTable returns Nothing for a result with no columns, such as an UPDATE,
                ' which takes the RowsAffected branch below.
                If Not schemaTable Is Nothing Then
                    Dim i As Integer
                    Dim cFieldName As String
                    For i = 0 To schemaTable.Rows.Count - 1
                        Dim schemaRow As DataRow = schemaTable.Rows(i)
                        ' Get the basic column name
                        cFieldName = schemaRow("ColumnName")
                        ' Check if field already exists
                        ' Happens with key fields
                        If fieldList.ContainsKey(cFieldName) Then
                            Dim cBaseTableName As String
                            If schemaRow("BaseTableName") Is DBNull.Value Then
                                cBaseTableName = "Unknown"
                            Else
                                cBaseTableName = schemaRow("BaseTableName")
                            End If
                            ' Repeated names are qualified with the base table, or "Unknown", so
                            ' DataTable column names stay unique; the value stored is irrelevant
                            ' because only the keys are checked.
                            fieldList.Add(cBaseTableName & "." & cFieldName, vbNullString)
                            cFieldName = cBaseTableName & "." & cFieldName
                        Else
                            fieldList.Add(cFieldName, vbNullString)
                        End If
                        ' Each column takes the .NET type reported by the schema, so values copied
                        ' below keep their types.
                        Dim column As New DataColumn(cFieldName, schemaRow("DataType"))
                        myTable.Columns.Add(column)
                    Next
                    ds.Tables.Add(myTable)
                    While reader.Read()
                        Dim row As DataRow = myTable.NewRow()
                        For i = 0 To reader.FieldCount - 1
                            ' Values are copied by ordinal; the columns were added in schema-row
                            ' order, which follows the reader's field order, so ordinal i lines up
                            ' with column i.
                            row(i) = reader.GetValue(i)
                        Next
                        myTable.Rows.Add(row)
                    End While
                Else
                    ' An action query so provide the records affected
                    Dim column As New DataColumn("RowsAffected")
                    ' A DataColumn built from a name alone holds strings, so the count is stored
                    ' as text; an UPDATE touching 3 rows yields one row whose RowsAffected is "3".
                    myTable.Columns.Add(column)
                    ds.Tables.Add(myTable)
                    Dim row As DataRow = myTable.NewRow()
                    row(0) = reader.RecordsAffected
                    myTable.Rows.Add(row)
                End If
            Loop While reader.NextResult
        Catch ex As Exception
            If _RasieErrors = True Then
                Throw ex
            Else
                ExceptionManager.Publish(ex)
                ' Return an empty data set with a record affected message
                Dim column As New DataColumn("RowsAffected")
                ' The RowsAffected row goes into the table that was being built when the error
                ' happened, or into a new table when that one is already in the dataset.
                If Not myTable.DataSet Is Nothing Then myTable = New DataTable
                myTable.Columns.Add(column)
                ds.Tables.Add(myTable)
                Dim row As DataRow = myTable.NewRow()
                ' Records the reader's RecordsAffected at the point of failure as the single value
                ' of the fallback table.
                row(0) = reader.RecordsAffected
                myTable.Rows.Add(row)
            End If
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' Copies just the row the reader is currently positioned on into a one-row typed table, or a
    ''' RowsAffected table when the result has no columns. It never calls Read, so the caller must
    ''' have called Read and received True first; otherwise GetValue fails and the Catch path runs.
    ''' The reader is neither advanced nor closed.
    ''' </summary>
    Public Function convertCurrentReaderToDataSet(ByRef reader As SqlDataReader) As System.Data.DataSet
        Dim ds As New DataSet
        Dim myTable As New DataTable
        Dim fieldList As New KeyedList
        Try
            Dim schemaTable As DataTable
            schemaTable = reader.GetSchemaTable
            If Not schemaTable Is Nothing Then
                Dim i As Integer
                Dim cFieldName As String
                For i = 0 To schemaTable.Rows.Count - 1
                    Dim schemaRow As DataRow = schemaTable.Rows(i)
                    ' Get the basic column name
                    cFieldName = schemaRow("ColumnName")
                    ' Check if field already exists
                    ' Happens with key fields
                    If fieldList.ContainsKey(cFieldName) Then
                        Dim cBaseTableName As String
                        If schemaRow("BaseTableName") Is DBNull.Value Then
                            cBaseTableName = "Unknown"
                        Else
                            cBaseTableName = schemaRow("BaseTableName")
                        End If
                        fieldList.Add(cBaseTableName & "." & cFieldName, vbNullString)
                        cFieldName = cBaseTableName & "." & cFieldName
                    Else
                        fieldList.Add(cFieldName, vbNullString)
                    End If
                    Dim column As New DataColumn(cFieldName, schemaRow("DataType"))
                    myTable.Columns.Add(column)
                Next
                ds.Tables.Add(myTable)
                ' Only get the first row
                Dim row As DataRow = myTable.NewRow()
                ' Ordinal copy as in convertFullReaderToDataSet, taking only the current row.
                For i = 0 To reader.FieldCount - 1
                    row(i) = reader.GetValue(i)
                Next
                myTable.Rows.Add(row)
            Else
                ' An action query so provide the records affected
                Dim column As New DataColumn("RowsAffected")
                myTable.Columns.Add(column)
                ds.Tables.Add(myTable)
                Dim row As DataRow = myTable.NewRow()
                row(0) = reader.RecordsAffected
                myTable.Rows.Add(row)
            End If
        Catch ex As Exception
            If _RasieErrors = True Then
                Throw ex
            Else
                ExceptionManager.Publish(ex)
                ' Return an empty data set with a record affected message
                Dim column As New DataColumn("RowsAffected")
                ' A DataTable can belong to only one DataSet; if myTable was already added, adding
                ' it again would throw, so a fresh table takes the RowsAffected row instead.
                If Not myTable.DataSet Is Nothing Then myTable = New DataTable
                myTable.Columns.Add(column)
                ds.Tables.Add(myTable)
                Dim row As DataRow = myTable.NewRow()
                row(0) = reader.RecordsAffected
                myTable.Rows.Add(row)
            End If
        End Try
        Return ds
    End Function

    Public Sub othertypes()

    End Sub

End Class
