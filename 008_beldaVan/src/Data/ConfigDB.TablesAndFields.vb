Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Xheo.Licensing

Namespace Data

Partial Public Class ConfigDB
    Inherits Base

#Region " Method Calls "

    Public Function AddConfigTables(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal tblVersion As Integer, ByVal Description As String, ByVal textImage As Boolean, ByVal fileGroup As String, ByVal Clone As Integer) As Integer

        Try

            Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)

            ' Create the stored proc command.
            Dim myCommand As SqlCommand = New SqlCommand("lgk_AddConfigTables", myConnection)

            ' Set command type to stored procedure.
            myCommand.commandType = CommandType.StoredProcedure

            ' Add Output Parameter to Command Object which will hold the Autonumber Value Stored Procedure Execution.
            Dim myParmAutonumber As SqlParameter = New SqlParameter("@IDConfigTables", SqlDbType.Int, 4)
            ' The procedure fills this parameter, and it is read only after ExecuteNonQuery has
            ' completed.
            myParmAutonumber.Direction = ParameterDirection.Output
            myCommand.parameters.Add(myParmAutonumber)

            Dim myParmConfigID As SqlParameter = New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            myParmConfigID.Value = ConfigID
            myCommand.parameters.Add(myParmConfigID)

            Dim myParmTitle As SqlParameter = New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            ' A Nothing string leaves Value null, and SqlClient then sends the parameter as not
            ' supplied rather than as SQL NULL. The same applies to the other string parameters.
            myParmTitle.Value = Title
            myCommand.parameters.Add(myParmTitle)

            Dim myParmName As SqlParameter = New SqlParameter("@Name", SqlDbType.NVarChar, 50)
            myParmName.Value = Name
            myCommand.parameters.Add(myParmName)

            Dim myParmTranslated As SqlParameter = New SqlParameter("@Translated", SqlDbType.Int, 4)
            myParmTranslated.Value = Translated
            myCommand.parameters.Add(myParmTranslated)

            Dim myParmLogging As SqlParameter = New SqlParameter("@Logging", SqlDbType.Int, 4)
            myParmLogging.Value = Logging
            myCommand.parameters.Add(myParmLogging)

            Dim myParmRelease As SqlParameter = New SqlParameter("@Release", SqlDbType.Int, 4)
            myParmRelease.Value = Release
            myCommand.parameters.Add(myParmRelease)

            Dim myParmLastUpdated As SqlParameter = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' LastUpdated is stamped with the clock of the calling machine, not the database
            ' server's.
            myParmLastUpdated.Value = Now
            myCommand.parameters.Add(myParmLastUpdated)

            Dim myParmtblVersion As SqlParameter = New SqlParameter("@tblVersion", SqlDbType.Int, 4)
            myParmtblVersion.Value = tblVersion
            myCommand.parameters.Add(myParmtblVersion)

            Dim myParmDescription As SqlParameter = New SqlParameter("@Description", SqlDbType.NVarChar, 400)
            myParmDescription.Value = Description
            myCommand.parameters.Add(myParmDescription)

            Dim myParmtextImage As SqlParameter = New SqlParameter("@textImage", SqlDbType.Bit, 1)
            ' VB converts True to -1 with CInt, so Math.Abs maps True to 1 and False to 0 before
            ' the value reaches the bit parameter.
            myParmtextImage.Value = Math.Abs(CInt(textImage))
            myCommand.parameters.Add(myParmtextImage)

            Dim myParmfileGroup As SqlParameter = New SqlParameter("@fileGroup", SqlDbType.NVarChar, 50)
            myParmfileGroup.Value = fileGroup
            myCommand.parameters.Add(myParmfileGroup)

            Dim myParmClone As SqlParameter = New SqlParameter("@Clone", SqlDbType.Int, 4)
            myParmClone.Value = Clone
            myCommand.parameters.Add(myParmClone)

            ' Execute the command.
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            ' If the procedure leaves the output NULL, CInt throws on DBNull and the catch path
            ' returns 0.
            Return CInt(myParmAutonumber.Value)

        Catch ex As Exception
            ' With ThrowErrors set the error goes to RaiseError; otherwise it is published. The
            ' Return 0 below is reached after either branch unless RaiseError throws. Every method
            ' here that has a Try follows this pattern.
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns True whenever no exception occurs. The row count from ExecuteNonQuery is not
    ''' checked, so an ID that matches no row still reports success.
    ''' </summary>
    Public Function UpdateConfigTables(ByVal IDConfigTables As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal tblVersion As Integer, ByVal Description As String, ByVal textImage As Boolean, ByVal fileGroup As String, ByVal Clone As Integer) As Boolean

        ' Starts True and is cleared only in the catch block.
        Dim isSuccessful As Boolean = True

        Try
            Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)

            ' Create the stored proc command.
            Dim myCommand As SqlCommand = New SqlCommand("lgk_UpdateConfigTables", myConnection)

            ' Set command type to stored procedure.
            myCommand.commandType = CommandType.StoredProcedure

            Dim myParmIDConfigTables As SqlParameter = New SqlParameter("@IDConfigTables", SqlDbType.Int, 4)
            myParmIDConfigTables.Value = IDConfigTables
            myCommand.parameters.Add(myParmIDConfigTables)

            Dim myParmConfigID As SqlParameter = New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            myParmConfigID.Value = ConfigID
            myCommand.parameters.Add(myParmConfigID)

            Dim myParmTitle As SqlParameter = New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            myParmTitle.Value = Title
            myCommand.parameters.Add(myParmTitle)

            Dim myParmName As SqlParameter = New SqlParameter("@Name", SqlDbType.NVarChar, 50)
            myParmName.Value = Name
            myCommand.parameters.Add(myParmName)

            Dim myParmTranslated As SqlParameter = New SqlParameter("@Translated", SqlDbType.Int, 4)
            myParmTranslated.Value = Translated
            myCommand.parameters.Add(myParmTranslated)

            Dim myParmLogging As SqlParameter = New SqlParameter("@Logging", SqlDbType.Int, 4)
            myParmLogging.Value = Logging
            myCommand.parameters.Add(myParmLogging)

            Dim myParmRelease As SqlParameter = New SqlParameter("@Release", SqlDbType.Int, 4)
            myParmRelease.Value = Release
            myCommand.parameters.Add(myParmRelease)

            Dim myParmLastUpdated As SqlParameter = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            myParmLastUpdated.Value = Now
            myCommand.parameters.Add(myParmLastUpdated)

            Dim myParmtblVersion As SqlParameter = New SqlParameter("@tblVersion", SqlDbType.Int, 4)
            myParmtblVersion.Value = tblVersion
            myCommand.parameters.Add(myParmtblVersion)

            Dim myParmDescription As SqlParameter = New SqlParameter("@Description", SqlDbType.NVarChar, 400)
            myParmDescription.Value = Description
            myCommand.parameters.Add(myParmDescription)

            Dim myParmtextImage As SqlParameter = New SqlParameter("@textImage", SqlDbType.Bit, 1)
            ' Same mapping as in AddConfigTables: CInt(True) is -1 and Abs makes it 1, while False
            ' stays 0.
            myParmtextImage.Value = Math.Abs(CInt(textImage))
            myCommand.parameters.Add(myParmtextImage)

            Dim myParmfileGroup As SqlParameter = New SqlParameter("@fileGroup", SqlDbType.NVarChar, 50)
            myParmfileGroup.Value = fileGroup
            myCommand.parameters.Add(myParmfileGroup)

            Dim myParmClone As SqlParameter = New SqlParameter("@Clone", SqlDbType.Int, 4)
            myParmClone.Value = Clone
            myCommand.parameters.Add(myParmClone)

            ' Execute the command.
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            isSuccessful = False
        End Try
        Return isSuccessful
    End Function

    Public Function FlipConfigTablesRelease(ByVal IDConfigTables As Integer) As Integer

        Try

            Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)

            ' Create the stored proc command.
            Dim myCommand As SqlCommand = New SqlCommand("lgk_FlipConfigTablesRelease", myConnection)

            ' Set command type to stored procedure.
            myCommand.commandType = CommandType.StoredProcedure

            Dim myParmIDConfigTables As SqlParameter = New SqlParameter("@IDConfigTables", SqlDbType.Int, 4)
            myParmIDConfigTables.Value = IDConfigTables
            myCommand.parameters.Add(myParmIDConfigTables)

            Dim myParmRelease As SqlParameter = New SqlParameter("@Release", SqlDbType.Int, 4)
            myParmRelease.Direction = ParameterDirection.Output
            myCommand.parameters.Add(myParmRelease)

            ' Execute the command.
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            Return CInt(myParmRelease.Value)

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' FieldName defaults to an empty string, which is sent as an empty string and not as NULL.
    ''' </summary>
    Public Function GetConfigTablesFieldID(ByVal TableName As String, Optional ByVal FieldName As String = "") As Integer

        Try
            Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)

            ' Create the stored proc command.
            Dim myCommand As SqlCommand = New SqlCommand("lgk_GetConfigTablesFieldID", myConnection)

            ' Set command type to stored procedure.
            myCommand.commandType = CommandType.StoredProcedure

            Dim myParmTableName As SqlParameter = New SqlParameter("@TableName", SqlDbType.NVarChar, 255)
            myParmTableName.Value = TableName
            myCommand.parameters.Add(myParmTableName)

            Dim myParmFieldName As SqlParameter = New SqlParameter("@FieldName", SqlDbType.NVarChar, 255)
            myParmFieldName.Value = FieldName
            myCommand.parameters.Add(myParmFieldName)

            Dim myParmIDConfigFields As SqlParameter = New SqlParameter("@IDConfigFields", SqlDbType.Int, 4)
            myParmIDConfigFields.Direction = ParameterDirection.Output
            myCommand.parameters.Add(myParmIDConfigFields)

            ' Execute the command.
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            Return CInt(myParmIDConfigFields.Value)

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
        End Try
        ' Reached only through the catch path, because the Try returns on success. These lookups
        ' use -1 to mark failure, while the Add, Copy, Flip and Count methods use 0.
        Return -1
    End Function

    Public Function GetConfigTablesID(ByVal TableName As String) As Integer

        Try
            Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)

            ' Create the stored proc command.
            Dim myCommand As SqlCommand = New SqlCommand("lgk_GetConfigTablesID", myConnection)

            ' Set command type to stored procedure.
            myCommand.commandType = CommandType.StoredProcedure

            Dim myParmTableName As SqlParameter = New SqlParameter("@TableName", SqlDbType.NVarChar, 255)
            myParmTableName.Value = TableName
            myCommand.parameters.Add(myParmTableName)

            Dim myParmIDConfigTables As SqlParameter = New SqlParameter("@IDConfigTables", SqlDbType.Int, 4)
            myParmIDConfigTables.Direction = ParameterDirection.Output
            myCommand.parameters.Add(myParmIDConfigTables)

            ' Execute the command.
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            Return CInt(myParmIDConfigTables.Value)

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
        End Try
        Return -1
    End Function

    Public Function GetConfigTablesName(ByVal IDConfigTables As String) As String

        Try
            Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)

            ' Create the stored proc command.
            Dim myCommand As SqlCommand = New SqlCommand("lgk_GetConfigTablesName", myConnection)

            ' Set command type to stored procedure.
            myCommand.commandType = CommandType.StoredProcedure

            Dim myParmIDConfigTables As SqlParameter = New SqlParameter("@IDConfigTables", SqlDbType.Int, 4)
            ' The String argument must hold an integer. It is converted to the Int parameter at
            ' execution, and a non-numeric string fails there and takes the catch path, which
            ' returns "".
            myParmIDConfigTables.Value = IDConfigTables
            myCommand.parameters.Add(myParmIDConfigTables)

            Dim myParmTableName As SqlParameter = New SqlParameter("@TableName", SqlDbType.NVarChar, 255)
            ' An output parameter of a variable-length type needs its Size set. The 255 also caps
            ' the length of the name that can come back.
            myParmTableName.Direction = ParameterDirection.Output
            myCommand.parameters.Add(myParmTableName)

            ' Execute the command.
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            ' If the procedure leaves @TableName as NULL, CStr throws on DBNull and the catch path
            ' returns "" instead.
            Return CStr(myParmTableName.Value)

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return ""
        End Try
    End Function

    Public Function CountConfigTableRecords(ByVal IDConfigTables As Integer) As Integer

        Try

            Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)

            ' Create the stored proc command.
            Dim myCommand As SqlCommand = New SqlCommand("lgk_CountConfigTableRecords", myConnection)

            ' Set command type to stored procedure.
            myCommand.commandType = CommandType.StoredProcedure

            Dim myParmIDConfigTables As SqlParameter = New SqlParameter("@IDConfigTables", SqlDbType.Int, 4)
            myParmIDConfigTables.Value = IDConfigTables
            myCommand.parameters.Add(myParmIDConfigTables)

            Dim myParmTotalRecords As SqlParameter = New SqlParameter("@TotalRecords", SqlDbType.Int, 4)
            myParmTotalRecords.Direction = ParameterDirection.Output
            myCommand.parameters.Add(myParmTotalRecords)

            ' Execute the command.
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            Return CInt(myParmTotalRecords.Value)

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return 0
        End Try
    End Function

    Public Function CopyConfigTables(ByVal IDConfigTables As Integer) As Integer

        Try

            Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)

            ' Create the stored proc command.
            Dim myCommand As SqlCommand = New SqlCommand("lgk_CopyConfigTables", myConnection)

            ' Set command type to stored procedure.
            myCommand.commandType = CommandType.StoredProcedure

            Dim myParmIDConfigTables As SqlParameter = New SqlParameter("@IDConfigTables", SqlDbType.Int, 4)
            myParmIDConfigTables.Value = IDConfigTables
            myCommand.parameters.Add(myParmIDConfigTables)

            Dim myParmNew_IDConfigTables As SqlParameter = New SqlParameter("@New_IDConfigTables", SqlDbType.Int, 4)
            myParmNew_IDConfigTables.Direction = ParameterDirection.Output
            myCommand.parameters.Add(myParmNew_IDConfigTables)

            ' Execute the command.
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            Return CInt(myParmNew_IDConfigTables.Value)

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return 0
        End Try
    End Function

#End Region

#Region " ConfigTables SqlDataReaders "

    Public Function GetSingleConfigTables(ByVal IDConfigTables As Integer) As SqlDataReader

        Try
            Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)

            ' Create the stored proc command.
            Dim myCommand As SqlCommand = New SqlCommand("lgk_GetSingleConfigTables", myConnection)

            ' Set command type to stored procedure.
            myCommand.commandType = CommandType.StoredProcedure

            Dim myParmIDConfigTables As SqlParameter = New SqlParameter("@IDConfigTables", SqlDbType.Int, 4)
            myParmIDConfigTables.Value = IDConfigTables
            myCommand.parameters.Add(myParmIDConfigTables)

            ' Execute the command.
            myConnection.Open()

            ' CloseConnection ties the connection to the reader. The caller owns the reader and
            ' must close it, and closing it is what closes the connection. On failure Nothing is
            ' returned, so callers check for it before reading.
            Dim result As SqlDataReader = Nothing
            result = ExecuteReaderOrClose(myCommand)

            ' Return the DataReader
            Return result

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Unlike the methods above, this catches no error, so any error reaches the caller directly and
    ''' ThrowErrors is not consulted. The returned reader holds the connection through
    ''' CloseConnection and must be closed by the caller.
    ''' </summary>
    Public Function GetConfigTableFieldIDsSR(ByVal ConfigTablesID As Integer) As SqlDataReader

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)

        ' Create the stored proc command.
        Dim myCommand As SqlCommand = New SqlCommand("lgk_GetConfigTableFieldIDs", myConnection)

        ' Set command type to stored procedure.
        myCommand.commandType = CommandType.StoredProcedure

        Dim myParmConfigTablesID As SqlParameter = New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
        myParmConfigTablesID.Value = ConfigTablesID
        myCommand.parameters.Add(myParmConfigTablesID)

        ' Execute the command.
        myConnection.Open()

        Dim result As SqlDataReader = Nothing
        result = ExecuteReaderOrClose(myCommand)

        ' Return the DataReader
        Return result
    End Function

    ''' <summary>
    ''' No Try here, so errors propagate. Fill opens the connection itself when it is closed
    ''' and closes it again afterwards, which is why there is no explicit Open.
    ''' </summary>
    Public Function GetConfigTableFieldIDsDS(ByVal ConfigTablesID As Integer) As DataSet

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)

        ' Create the stored proc command.
        Dim myCommand As SqlDataAdapter = New SqlDataAdapter("lgk_GetConfigTableFieldIDs", myConnection)

        ' Set command type to stored procedure.
        myCommand.SelectCommand.commandType = CommandType.StoredProcedure

        Dim myParmConfigTablesID As SqlParameter = New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
        myParmConfigTablesID.Value = ConfigTablesID
        myCommand.SelectCommand.parameters.Add(myParmConfigTablesID)

        ' Declare the DataSet object ds.
        Dim ds As New DataSet

        ' Execute the command and put the results in ds.
        ' Since we are dealing with a DataSet, the connection is closed automatically.
        myCommand.Fill(ds)

        myConnection.Close()

        ' Return the DataSet with the data.
        Return ds

    End Function

    ''' <summary>
    ''' Catches no error, so errors reach the caller. The returned reader must be closed by the caller to
    ''' release its connection.
    ''' </summary>
    Public Function GetConfigTablesByFieldIDSR(ByVal ConfigTablesID As Integer) As SqlDataReader

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)

        ' Create the stored proc command.
        Dim myCommand As SqlCommand = New SqlCommand("lgk_GetConfigTablesByFieldID", myConnection)

        ' Set command type to stored procedure.
        myCommand.commandType = CommandType.StoredProcedure

        Dim myParmConfigTablesID As SqlParameter = New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
        myParmConfigTablesID.Value = ConfigTablesID
        myCommand.parameters.Add(myParmConfigTablesID)

        ' Execute the command.
        myConnection.Open()

        Dim result As SqlDataReader = Nothing
        result = ExecuteReaderOrClose(myCommand)

        ' Return the DataReader
        Return result
    End Function

    ''' <summary>
    ''' No Try, so errors propagate. Fill opens and closes the connection itself.
    ''' </summary>
    Public Function GetConfigTablesByFieldIDDS(ByVal ConfigTablesID As Integer) As DataSet

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)

        ' Create the stored proc command.
        Dim myCommand As SqlDataAdapter = New SqlDataAdapter("lgk_GetConfigTablesByFieldID", myConnection)

        ' Set command type to stored procedure.
        myCommand.SelectCommand.commandType = CommandType.StoredProcedure

        Dim myParmConfigTablesID As SqlParameter = New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
        myParmConfigTablesID.Value = ConfigTablesID
        myCommand.SelectCommand.parameters.Add(myParmConfigTablesID)

        ' Declare the DataSet object ds.
        Dim ds As New DataSet

        ' Execute the command and put the results in ds.
        ' Since we are dealing with a DataSet, the connection is closed automatically.
        myCommand.Fill(ds)

        myConnection.Close()

        ' Return the DataSet with the data.
        Return ds

    End Function

    ''' <summary>
    ''' This and the next three Subs catch no error, so errors propagate to the caller and ThrowErrors
    ''' is not consulted. Nothing is returned to confirm how many rows were affected.
    ''' </summary>
    Public Sub DeleteAllConfigFieldsFalse(ByVal ConfigTablesID As Integer)

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)

        ' Create the stored proc command.
        Dim myCommand As SqlCommand = New SqlCommand("lgk_DeleteAllConfigFieldsFalse", myConnection)

        ' Set command type to stored procedure.
        myCommand.commandType = CommandType.StoredProcedure

        Dim myParmConfigTablesID As SqlParameter = New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
        myParmConfigTablesID.Value = ConfigTablesID
        myCommand.parameters.Add(myParmConfigTablesID)

        ' Execute the command.
        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)

    End Sub

    Public Sub FlipAllConfigFields(ByVal ConfigTablesID As Integer)

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)

        ' Create the stored proc command.
        Dim myCommand As SqlCommand = New SqlCommand("lgk_FlipAllConfigFields", myConnection)

        ' Set command type to stored procedure.
        myCommand.commandType = CommandType.StoredProcedure

        Dim myParmConfigTablesID As SqlParameter = New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
        myParmConfigTablesID.Value = ConfigTablesID
        myCommand.parameters.Add(myParmConfigTablesID)

        ' Execute the command.
        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)

    End Sub

    Public Sub DeleteAllConfigFields(ByVal ConfigTablesID As Integer)

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)

        ' Create the stored proc command.
        Dim myCommand As SqlCommand = New SqlCommand("lgk_DeleteAllConfigFields", myConnection)

        ' Set command type to stored procedure.
        myCommand.commandType = CommandType.StoredProcedure

        Dim myParmConfigTablesID As SqlParameter = New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
        myParmConfigTablesID.Value = ConfigTablesID
        myCommand.parameters.Add(myParmConfigTablesID)

        ' Execute the command.
        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)

    End Sub

    Public Sub DeleteConfigFieldsByTable(ByVal ConfigTablesID As Integer)

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)

        ' Create the stored proc command.
        Dim myCommand As SqlCommand = New SqlCommand("lgk_DeleteConfigFieldsByTable", myConnection)

        ' Set command type to stored procedure.
        myCommand.commandType = CommandType.StoredProcedure

        Dim myParmConfigTablesID As SqlParameter = New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
        myParmConfigTablesID.Value = ConfigTablesID
        myCommand.parameters.Add(myParmConfigTablesID)

        ' Execute the command.
        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)

    End Sub

#End Region

#Region " ConfigFields SqlDataReaders "

    ''' <summary>
    ''' Catches no error, so errors reach the caller. The reader holds the connection through CloseConnection
    ''' and must be closed by the caller.
    ''' </summary>
    Public Function GetConfigFieldsSR(ByVal ConfigTablesID As Integer) As SqlDataReader

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)

        ' Create the stored proc command.
        Dim myCommand As SqlCommand = New SqlCommand("lgk_GetConfigFields", myConnection)

        ' Set command type to stored procedure.
        myCommand.commandType = CommandType.StoredProcedure

        Dim myParmConfigTablesID As SqlParameter = New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
        myParmConfigTablesID.Value = ConfigTablesID
        myCommand.parameters.Add(myParmConfigTablesID)

        ' Execute the command.
        myConnection.Open()

        Dim result As SqlDataReader = Nothing
        result = ExecuteReaderOrClose(myCommand)

        ' Return the DataReader
        Return result
    End Function

    ''' <summary>
    ''' Maps each row from GetConfigFieldsDS into a Transport.ConfigFields. An empty result gives
    ''' Nothing, not an empty array, so callers must test for Nothing. A missing column, or a NULL
    ''' in any converted column, makes a conversion throw, and the whole call then returns Nothing
    ''' through the catch path.
    ''' </summary>
    Public Function GetConfigFieldsOBJ(ByVal ConfigTablesID As Integer) As Transport.ConfigFields()
        Try
            Dim mydsConfigFields As DataSet = Me.GetConfigFieldsDS(ConfigTablesID)
            Dim dvConfigFields As DataView

            ' Only the first result set returned by lgk_GetConfigFields is read.
            dvConfigFields = New DataView(mydsConfigFields.Tables(0))
            If dvConfigFields.Count > 0 Then
                ' VB arrays are declared by upper bound, so Count - 1 gives exactly Count slots.
                ' For example, 3 rows give indices 0 to 2.
                Dim arrConfigFields(dvConfigFields.Count - 1) As Transport.ConfigFields

                Dim myrowConfigFields As DataRowView

                Dim intI As Integer = 0
                For Each myrowConfigFields In dvConfigFields
                    ' The arguments are positional, so their order must match the parameter order
                    ' of the ConfigFields constructor. A new column has to be added here at the
                    ' matching position.
                    arrConfigFields(intI) = New Transport.ConfigFields(CInt(myrowConfigFields("IDConfigFields")), CInt(myrowConfigFields("ConfigTablesID")), CStr(myrowConfigFields("Title")), CStr(myrowConfigFields("Name")), CInt(myrowConfigFields("fdSort")), CInt(myrowConfigFields("fdType")), CInt(myrowConfigFields("fdSize")), CInt(myrowConfigFields("Translated")), CInt(myrowConfigFields("Logging")), CInt(myrowConfigFields("Release")), CDate(myrowConfigFields("LastUpdated")), CInt(myrowConfigFields("tblVersion")), CStr(myrowConfigFields("Description")), CStr(myrowConfigFields("fdDefault")), CBool(myrowConfigFields("fdNull")), CBool(myrowConfigFields("fdIdentity")), CInt(myrowConfigFields("fdSeed")), CInt(myrowConfigFields("fdIncrement")), CStr(myrowConfigFields("fdCollate")), CInt(myrowConfigFields("fdPrimary")), CInt(myrowConfigFields("ConfigFieldsID")), CInt(myrowConfigFields("CloneType")), CInt(myrowConfigFields("PackType")), CInt(myrowConfigFields("ConfigStylesID")), CInt(myrowConfigFields("ManageType")))
                    intI = intI + 1
                Next

                Return CType(arrConfigFields, Transport.ConfigFields())
            Else
                Return Nothing
            End If

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)

            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Feeds GetConfigFieldsOBJ. Errors raised here propagate into that method's catch block.
    ''' </summary>
    Public Function GetConfigFieldsDS(ByVal ConfigTablesID As Integer) As DataSet

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)

        ' Create the stored proc command.
        Dim myCommand As SqlDataAdapter = New SqlDataAdapter("lgk_GetConfigFields", myConnection)

        ' Set command type to stored procedure.
        myCommand.SelectCommand.commandType = CommandType.StoredProcedure

        Dim myParmConfigTablesID As SqlParameter = New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
        myParmConfigTablesID.Value = ConfigTablesID
        myCommand.SelectCommand.parameters.Add(myParmConfigTablesID)

        ' Declare the DataSet object ds.
        Dim ds As New DataSet

        ' Execute the command and put the results in ds.
        ' Since we are dealing with a DataSet, the connection is closed automatically.
        myCommand.Fill(ds)

        myConnection.Close()

        ' Return the DataSet with the data.
        Return ds

    End Function

    ''' <summary>
    ''' Returns True whenever no exception occurs. An ID that matches no row still returns True.
    ''' </summary>
    Public Function DeleteConfigFields(ByVal IDConfigFields As Integer) As Boolean

        Dim isSuccessful As Boolean = True

        Try
            Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)

            ' Create the stored proc command.
            Dim myCommand As SqlCommand = New SqlCommand("lgk_DeleteConfigFields", myConnection)

            ' Set command type to stored procedure.
            myCommand.commandType = CommandType.StoredProcedure

            Dim myParmIDConfigFields As SqlParameter = New SqlParameter("@IDConfigFields", SqlDbType.Int, 4)
            myParmIDConfigFields.Value = IDConfigFields
            myCommand.parameters.Add(myParmIDConfigFields)

            ' Execute the command.
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            isSuccessful = False
        End Try
        Return isSuccessful
    End Function

#End Region

End Class

End Namespace
