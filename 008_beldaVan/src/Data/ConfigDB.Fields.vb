' Reads and writes configuration-field rows through stored procedures, with one public function
' per operation: each builds a SqlCommand or SqlDataAdapter on ConnectionString, adds typed
' parameters, runs the call and maps the outcome to a return value. Saving runs from
' SaveAllConfigFields through SaveConfigFields, which picks AddConfigFields or UpdateConfigFields
' by the object's ID and writes a new ID back onto the object. A single row can be read as a
' ConfigFields object, a DataSet or an open SqlDataReader, and lists by table name or
' ConfigTablesID come back as a reader or a DataSet. Most functions catch errors, send them to
' RaiseError when ThrowErrors is set or otherwise publish them through ExceptionManager, and then
' return a fixed value (0, False, Nothing or an empty DataSet). The by-table-name and pack-type
' queries have no handler, so their errors reach the caller directly.
#Region " Imports "

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports beldaVan.DataHelperFunctions
Imports beldaVan.Encryption
Imports beldaVan.Transport
Imports beldaVan.ValidationHandler
Imports Xheo.Licensing

#End Region

Namespace Data

    Partial Public Class ConfigDB
        Inherits Base

#Region " Public Functions "

        ''' <summary>
        ''' Saves each element in order and returns how many saves reported a positive ID. Because
        ''' ConfigFields is tested with Is Nothing, it is a reference type, so IDs that
        ''' SaveConfigFields assigns to new rows stay on the array's own objects. For example, an
        ''' array of three where one add fails returns 2, and the failed object keeps ID 0.
        ''' </summary>
        Public Function SaveAllConfigFields(ByRef objConfigFields() As ConfigFields) As Integer

            ' -1 marks a missing array, so it differs from 0, which means the array was present
            ' but nothing saved.
            If objConfigFields Is Nothing Then Return -1

            Dim AddRet As Integer = 0

            Try
                Dim i As ConfigFields
                For Each i In objConfigFields
                    ' SaveConfigFields returns the row's ID on success and 0 on failure or for a
                    ' Nothing element, so Nothing elements are skipped without error and are not
                    ' counted.
                    If SaveConfigFields(i) > 0 Then
                        AddRet += 1
                    End If
                Next
            Catch ex As Exception
                ' An exception only gets here if it escapes SaveConfigFields. It stops the loop,
                ' so later elements are not attempted. If RaiseError returns, the count reached so
                ' far is still returned.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try

            Return AddRet

        End Function

        ''' <summary>
        ''' Fills a new ConfigFields from the first row returned for the ID. It returns Nothing when
        ''' no row matches or when reading or converting any column fails. Unlike
        ''' GetSingleConfigFields, it closes its own reader and connection before returning.
        ''' </summary>
        Public Function GetSingleConfigFieldsOBJ(ByVal IDConfigFields As Integer) As beldaVan.Transport.ConfigFields

            Dim objConfigFields As beldaVan.Transport.ConfigFields

            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_GetSingleConfigFields", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim prmIDConfigFields As New SqlParameter("@IDConfigFields", SqlDbType.Int, 4)
                prmIDConfigFields.Value = IDConfigFields
                objCommand.Parameters.Add(prmIDConfigFields)
                objConnection.Open()
                ' CloseConnection ties the connection to the reader, so the reader's Close in the
                ' Finally block also closes the connection. Nothing else here closes it.
                Dim objDataReader As SqlDataReader = objCommand.ExecuteReader(CommandBehavior.CloseConnection)
                Try
                    If Not objDataReader Is Nothing Then
                        ' Only the first row is read. With no row, objConfigFields is never
                        ' assigned and the function returns Nothing without raising an error.
                        If objDataReader.Read Then
                            objConfigFields = New beldaVan.Transport.ConfigFields
                            ' Each CType needs a non-null column value. A DBNull in any column
                            ' throws InvalidCastException, which the outer Catch turns into a
                            ' Nothing result.
                            objConfigFields.IDConfigFields = CType(objDataReader.Item("IDConfigFields"), Integer)
                            objConfigFields.ConfigTablesID = CType(objDataReader.Item("ConfigTablesID"), Integer)
                            objConfigFields.Title = CType(objDataReader.Item("Title"), String)
                            objConfigFields.Name = CType(objDataReader.Item("Name"), String)
                            objConfigFields.fdSort = CType(objDataReader.Item("fdSort"), Integer)
                            objConfigFields.fdType = CType(objDataReader.Item("fdType"), Integer)
                            objConfigFields.fdSize = CType(objDataReader.Item("fdSize"), Integer)
                            objConfigFields.Translated = CType(objDataReader.Item("Translated"), Integer)
                            objConfigFields.Logging = CType(objDataReader.Item("Logging"), Integer)
                            objConfigFields.Release = CType(objDataReader.Item("Release"), Integer)
                            ' LastUpdated is read back from the row, but Add and Update never take
                            ' it from the object. They stamp their own time instead.
                            objConfigFields.LastUpdated = CType(objDataReader.Item("LastUpdated"), DateTime)
                            objConfigFields.tblVersion = CType(objDataReader.Item("tblVersion"), Integer)
                            objConfigFields.Description = CType(objDataReader.Item("Description"), String)
                            objConfigFields.fdDefault = CType(objDataReader.Item("fdDefault"), String)
                            objConfigFields.fdNull = CType(objDataReader.Item("fdNull"), Boolean)
                            objConfigFields.fdIdentity = CType(objDataReader.Item("fdIdentity"), Boolean)
                            objConfigFields.fdSeed = CType(objDataReader.Item("fdSeed"), Integer)
                            objConfigFields.fdIncrement = CType(objDataReader.Item("fdIncrement"), Integer)
                            objConfigFields.fdCollate = CType(objDataReader.Item("fdCollate"), String)
                            objConfigFields.fdPrimary = CType(objDataReader.Item("fdPrimary"), Integer)
                            objConfigFields.ConfigFieldsID = CType(objDataReader.Item("ConfigFieldsID"), Integer)
                            objConfigFields.CloneType = CType(objDataReader.Item("CloneType"), Integer)
                            objConfigFields.PackType = CType(objDataReader.Item("PackType"), Integer)
                            objConfigFields.ConfigStylesID = CType(objDataReader.Item("ConfigStylesID"), Integer)
                            objConfigFields.ManageType = CType(objDataReader.Item("ManageType"), Integer)
                        End If
                    End If
                Finally
                    ' Runs on both success and failure after the reader exists, so the connection
                    ' is released even when a column conversion throws partway through.
                    If Not objDataReader Is Nothing Then
                        objDataReader.Close()
                    End If
                End Try
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Discards any partly filled object, so callers never get one with only some
                ' fields set.
                objConfigFields = Nothing
            End Try

            Return objConfigFields

        End Function

        ''' <summary>
        ''' Returns the same row as GetSingleConfigFieldsOBJ, but as a DataSet whose tables have the
        ''' shape of the procedure's result. On failure it returns a DataSet holding one empty table
        ''' named "blank".
        ''' </summary>
        Public Function GetSingleConfigFieldsDS(ByVal IDConfigFields As Integer) As DataSet

            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objAdapter As New SqlDataAdapter("lgk_GetSingleConfigFields", objConnection)
                objAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim prmIDConfigFields As New SqlParameter("@IDConfigFields", SqlDbType.Int, 4)
                prmIDConfigFields.Value = IDConfigFields
                objAdapter.SelectCommand.Parameters.Add(prmIDConfigFields)
                Dim objDataSet As New DataSet
                ' The connection is never opened here. Fill opens it for the query and closes it
                ' again, so the Close that follows acts on an already closed connection.
                objAdapter.Fill(objDataSet)
                objConnection.Close()
                Return objDataSet
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Dim objDataSet As New DataSet
                objDataSet.Tables.Add(New DataTable("blank"))
                Return objDataSet
            End Try

        End Function

        ''' <summary>
        ''' Inserts or updates one object and returns its row ID, or 0 when the object is Nothing or
        ''' the operation fails. The object's LastUpdated value is not passed on, because both paths
        ''' stamp the current time themselves.
        ''' </summary>
        Public Function SaveConfigFields(ByRef objConfigFields As ConfigFields) As Integer

            Dim AddRet As Integer = 0
            If objConfigFields Is Nothing Then Return AddRet
            Try
                ' An ID of zero or less means the row is new. For example, ID 0 goes to
                ' AddConfigFields, and if that returns 57 the object's ID becomes 57 and 57 is
                ' returned. ID 12 goes to UpdateConfigFields and returns 12 on success.
                If objConfigFields.IDConfigFields <= 0 Then
                    AddRet = AddConfigFields(objConfigFields.ConfigTablesID, objConfigFields.Title, objConfigFields.Name, objConfigFields.fdSort, objConfigFields.fdType, objConfigFields.fdSize, objConfigFields.Translated, objConfigFields.Logging, objConfigFields.Release, objConfigFields.tblVersion, objConfigFields.Description, objConfigFields.fdDefault, objConfigFields.fdNull, objConfigFields.fdIdentity, objConfigFields.fdSeed, objConfigFields.fdIncrement, objConfigFields.fdCollate, objConfigFields.fdPrimary, objConfigFields.ConfigFieldsID, objConfigFields.CloneType, objConfigFields.PackType, objConfigFields.ConfigStylesID, objConfigFields.ManageType)
                    ' The result is written back even when it is 0 after a failed add, so the
                    ' object stays marked as new and a later save tries to insert it again.
                    objConfigFields.IDConfigFields = AddRet
                Else
                    ' A False result leaves AddRet at 0, so the caller sees 0 and not the existing
                    ' ID when the update fails.
                    If UpdateConfigFields(objConfigFields.IDConfigFields, objConfigFields.ConfigTablesID, objConfigFields.Title, objConfigFields.Name, objConfigFields.fdSort, objConfigFields.fdType, objConfigFields.fdSize, objConfigFields.Translated, objConfigFields.Logging, objConfigFields.Release, objConfigFields.tblVersion, objConfigFields.Description, objConfigFields.fdDefault, objConfigFields.fdNull, objConfigFields.fdIdentity, objConfigFields.fdSeed, objConfigFields.fdIncrement, objConfigFields.fdCollate, objConfigFields.fdPrimary, objConfigFields.ConfigFieldsID, objConfigFields.CloneType, objConfigFields.PackType, objConfigFields.ConfigStylesID, objConfigFields.ManageType) Then
                        AddRet = objConfigFields.IDConfigFields
                    End If
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Reset in case the exception came after AddRet was set, so any failure reports 0.
                AddRet = 0
            End Try

            Return AddRet

        End Function

        ''' <summary>
        ''' Inserts a row through lgk_AddConfigFields and returns the new ID from the procedure's
        ''' output parameter, or 0 if anything throws. Parameters are matched to the procedure by
        ''' name. The declared NVarChar sizes (150, 50, 400, 100 and 50 characters) set the lengths
        ''' these parameters carry.
        ''' </summary>
        Public Function AddConfigFields(ByVal ConfigTablesID As Integer, ByVal Title As String, ByVal Name As String, ByVal fdSort As Integer, ByVal fdType As Integer, ByVal fdSize As Integer, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal tblVersion As Integer, ByVal Description As String, ByVal fdDefault As String, ByVal fdNull As Boolean, ByVal fdIdentity As Boolean, ByVal fdSeed As Integer, ByVal fdIncrement As Integer, ByVal fdCollate As String, ByVal fdPrimary As Integer, ByVal ConfigFieldsID As Integer, ByVal CloneType As Integer, ByVal PackType As Integer, ByVal ConfigStylesID As Integer, ByVal ManageType As Integer) As Integer

            Dim NewIDConfigFields As Integer
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_AddConfigFields", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure

                Dim prmIDConfigFields As New SqlParameter("@IDConfigFields", SqlDbType.Int, 4)
                ' The ID parameter carries no input value and is only read back after execution.
                ' It has to stay an Output parameter, or the procedure's new ID never reaches
                ' NewIDConfigFields.
                prmIDConfigFields.Direction = ParameterDirection.Output
                objCommand.Parameters.Add(prmIDConfigFields)
                Dim prmConfigTablesID As New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
                prmConfigTablesID.Value = ConfigTablesID
                objCommand.Parameters.Add(prmConfigTablesID)
                Dim prmTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                prmTitle.Value = Title
                objCommand.Parameters.Add(prmTitle)
                Dim prmName As New SqlParameter("@Name", SqlDbType.NVarChar, 50)
                prmName.Value = Name
                objCommand.Parameters.Add(prmName)
                Dim prmfdSort As New SqlParameter("@fdSort", SqlDbType.Int, 4)
                prmfdSort.Value = fdSort
                objCommand.Parameters.Add(prmfdSort)
                Dim prmfdType As New SqlParameter("@fdType", SqlDbType.Int, 4)
                prmfdType.Value = fdType
                objCommand.Parameters.Add(prmfdType)
                Dim prmfdSize As New SqlParameter("@fdSize", SqlDbType.Int, 4)
                prmfdSize.Value = fdSize
                objCommand.Parameters.Add(prmfdSize)
                Dim prmTranslated As New SqlParameter("@Translated", SqlDbType.Int, 4)
                prmTranslated.Value = Translated
                objCommand.Parameters.Add(prmTranslated)
                Dim prmLogging As New SqlParameter("@Logging", SqlDbType.Int, 4)
                prmLogging.Value = Logging
                objCommand.Parameters.Add(prmLogging)
                Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                prmRelease.Value = Release
                objCommand.Parameters.Add(prmRelease)
                Dim prmLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' The timestamp is the local clock of the machine running this code, taken at call
                ' time. No caller value is used.
                prmLastUpdated.Value = Now
                objCommand.Parameters.Add(prmLastUpdated)
                Dim prmtblVersion As New SqlParameter("@tblVersion", SqlDbType.Int, 4)
                prmtblVersion.Value = tblVersion
                objCommand.Parameters.Add(prmtblVersion)
                Dim prmDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 400)
                prmDescription.Value = Description
                objCommand.Parameters.Add(prmDescription)
                Dim prmfdDefault As New SqlParameter("@fdDefault", SqlDbType.NVarChar, 100)
                prmfdDefault.Value = fdDefault
                objCommand.Parameters.Add(prmfdDefault)
                Dim prmfdNull As New SqlParameter("@fdNull", SqlDbType.Bit, 1)
                ' In VB, CInt(True) is -1 and CInt(False) is 0, so Math.Abs maps True to 1 and
                ' False to 0 for the bit parameter.
                prmfdNull.Value = Math.Abs(CInt(fdNull))
                objCommand.Parameters.Add(prmfdNull)
                Dim prmfdIdentity As New SqlParameter("@fdIdentity", SqlDbType.Bit, 1)
                prmfdIdentity.Value = Math.Abs(CInt(fdIdentity))
                objCommand.Parameters.Add(prmfdIdentity)
                Dim prmfdSeed As New SqlParameter("@fdSeed", SqlDbType.Int, 4)
                prmfdSeed.Value = fdSeed
                objCommand.Parameters.Add(prmfdSeed)
                Dim prmfdIncrement As New SqlParameter("@fdIncrement", SqlDbType.Int, 4)
                prmfdIncrement.Value = fdIncrement
                objCommand.Parameters.Add(prmfdIncrement)
                Dim prmfdCollate As New SqlParameter("@fdCollate", SqlDbType.NVarChar, 50)
                prmfdCollate.Value = fdCollate
                objCommand.Parameters.Add(prmfdCollate)
                Dim prmfdPrimary As New SqlParameter("@fdPrimary", SqlDbType.Int, 4)
                prmfdPrimary.Value = fdPrimary
                objCommand.Parameters.Add(prmfdPrimary)
                Dim prmConfigFieldsID As New SqlParameter("@ConfigFieldsID", SqlDbType.Int, 4)
                prmConfigFieldsID.Value = ConfigFieldsID
                objCommand.Parameters.Add(prmConfigFieldsID)
                Dim prmCloneType As New SqlParameter("@CloneType", SqlDbType.Int, 4)
                prmCloneType.Value = CloneType
                objCommand.Parameters.Add(prmCloneType)
                Dim prmPackType As New SqlParameter("@PackType", SqlDbType.Int, 4)
                prmPackType.Value = PackType
                objCommand.Parameters.Add(prmPackType)
                Dim prmConfigStylesID As New SqlParameter("@ConfigStylesID", SqlDbType.Int, 4)
                prmConfigStylesID.Value = ConfigStylesID
                objCommand.Parameters.Add(prmConfigStylesID)
                Dim prmManageType As New SqlParameter("@ManageType", SqlDbType.Int, 4)
                prmManageType.Value = ManageType
                objCommand.Parameters.Add(prmManageType)

                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
                ' The output value is read only after the command has run. If it comes back as
                ' DBNull, the conversion throws and the Catch makes the result 0.
                NewIDConfigFields = CType(prmIDConfigFields.Value, Integer)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' 0 is the failure marker that SaveConfigFields and SaveAllConfigFields rely on,
                ' because a real new ID is taken to be positive.
                NewIDConfigFields = 0
            End Try

            Return NewIDConfigFields

        End Function

        ''' <summary>
        ''' Overwrites every column of the row with the given values through lgk_UpdateConfigFields
        ''' and stamps LastUpdated with the current time. The parameter list matches AddConfigFields
        ''' except for the leading ID.
        ''' </summary>
        Public Function UpdateConfigFields(ByVal IDConfigFields As Integer, ByVal ConfigTablesID As Integer, ByVal Title As String, ByVal Name As String, ByVal fdSort As Integer, ByVal fdType As Integer, ByVal fdSize As Integer, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal tblVersion As Integer, ByVal Description As String, ByVal fdDefault As String, ByVal fdNull As Boolean, ByVal fdIdentity As Boolean, ByVal fdSeed As Integer, ByVal fdIncrement As Integer, ByVal fdCollate As String, ByVal fdPrimary As Integer, ByVal ConfigFieldsID As Integer, ByVal CloneType As Integer, ByVal PackType As Integer, ByVal ConfigStylesID As Integer, ByVal ManageType As Integer) As Boolean

            Dim RetVal As Boolean = True
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_UpdateConfigFields", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure

                Dim prmIDConfigFields As New SqlParameter("@IDConfigFields", SqlDbType.Int, 4)
                ' Here the ID is an input value that selects the row to overwrite, not an output
                ' parameter as it is in AddConfigFields.
                prmIDConfigFields.Value = IDConfigFields
                objCommand.Parameters.Add(prmIDConfigFields)
                Dim prmConfigTablesID As New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
                prmConfigTablesID.Value = ConfigTablesID
                objCommand.Parameters.Add(prmConfigTablesID)
                Dim prmTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                prmTitle.Value = Title
                objCommand.Parameters.Add(prmTitle)
                Dim prmName As New SqlParameter("@Name", SqlDbType.NVarChar, 50)
                prmName.Value = Name
                objCommand.Parameters.Add(prmName)
                Dim prmfdSort As New SqlParameter("@fdSort", SqlDbType.Int, 4)
                prmfdSort.Value = fdSort
                objCommand.Parameters.Add(prmfdSort)
                Dim prmfdType As New SqlParameter("@fdType", SqlDbType.Int, 4)
                prmfdType.Value = fdType
                objCommand.Parameters.Add(prmfdType)
                Dim prmfdSize As New SqlParameter("@fdSize", SqlDbType.Int, 4)
                prmfdSize.Value = fdSize
                objCommand.Parameters.Add(prmfdSize)
                Dim prmTranslated As New SqlParameter("@Translated", SqlDbType.Int, 4)
                prmTranslated.Value = Translated
                objCommand.Parameters.Add(prmTranslated)
                Dim prmLogging As New SqlParameter("@Logging", SqlDbType.Int, 4)
                prmLogging.Value = Logging
                objCommand.Parameters.Add(prmLogging)
                Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                prmRelease.Value = Release
                objCommand.Parameters.Add(prmRelease)
                Dim prmLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                prmLastUpdated.Value = Now
                objCommand.Parameters.Add(prmLastUpdated)
                Dim prmtblVersion As New SqlParameter("@tblVersion", SqlDbType.Int, 4)
                prmtblVersion.Value = tblVersion
                objCommand.Parameters.Add(prmtblVersion)
                Dim prmDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 400)
                prmDescription.Value = Description
                objCommand.Parameters.Add(prmDescription)
                Dim prmfdDefault As New SqlParameter("@fdDefault", SqlDbType.NVarChar, 100)
                prmfdDefault.Value = fdDefault
                objCommand.Parameters.Add(prmfdDefault)
                Dim prmfdNull As New SqlParameter("@fdNull", SqlDbType.Bit, 1)
                ' Same True to 1, False to 0 mapping as in AddConfigFields, through Math.Abs of
                ' CInt.
                prmfdNull.Value = Math.Abs(CInt(fdNull))
                objCommand.Parameters.Add(prmfdNull)
                Dim prmfdIdentity As New SqlParameter("@fdIdentity", SqlDbType.Bit, 1)
                prmfdIdentity.Value = Math.Abs(CInt(fdIdentity))
                objCommand.Parameters.Add(prmfdIdentity)
                Dim prmfdSeed As New SqlParameter("@fdSeed", SqlDbType.Int, 4)
                prmfdSeed.Value = fdSeed
                objCommand.Parameters.Add(prmfdSeed)
                Dim prmfdIncrement As New SqlParameter("@fdIncrement", SqlDbType.Int, 4)
                prmfdIncrement.Value = fdIncrement
                objCommand.Parameters.Add(prmfdIncrement)
                Dim prmfdCollate As New SqlParameter("@fdCollate", SqlDbType.NVarChar, 50)
                prmfdCollate.Value = fdCollate
                objCommand.Parameters.Add(prmfdCollate)
                Dim prmfdPrimary As New SqlParameter("@fdPrimary", SqlDbType.Int, 4)
                prmfdPrimary.Value = fdPrimary
                objCommand.Parameters.Add(prmfdPrimary)
                Dim prmConfigFieldsID As New SqlParameter("@ConfigFieldsID", SqlDbType.Int, 4)
                prmConfigFieldsID.Value = ConfigFieldsID
                objCommand.Parameters.Add(prmConfigFieldsID)
                Dim prmCloneType As New SqlParameter("@CloneType", SqlDbType.Int, 4)
                prmCloneType.Value = CloneType
                objCommand.Parameters.Add(prmCloneType)
                Dim prmPackType As New SqlParameter("@PackType", SqlDbType.Int, 4)
                prmPackType.Value = PackType
                objCommand.Parameters.Add(prmPackType)
                Dim prmConfigStylesID As New SqlParameter("@ConfigStylesID", SqlDbType.Int, 4)
                prmConfigStylesID.Value = ConfigStylesID
                objCommand.Parameters.Add(prmConfigStylesID)
                Dim prmManageType As New SqlParameter("@ManageType", SqlDbType.Int, 4)
                prmManageType.Value = ManageType
                objCommand.Parameters.Add(prmManageType)

                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' RetVal starts True and only this line changes it, so the result shows whether
                ' the call threw. It does not show how many rows the procedure changed.
                RetVal = False
            End Try

            Return RetVal

        End Function

        ''' <summary>
        ''' Has the procedure change the row's Release value and returns the value it reports back.
        ''' Because a failure also returns 0, a result of 0 cannot tell a failed call from a Release
        ''' that is now 0.
        ''' </summary>
        Public Function FlipConfigFieldsRelease(ByVal IDConfigFields As Integer) As Integer

            Dim NewRelease As Integer
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_FlipConfigFieldsRelease", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim prmIDConfigFields As New SqlParameter("@IDConfigFields", SqlDbType.Int, 4)
                prmIDConfigFields.Value = IDConfigFields
                objCommand.Parameters.Add(prmIDConfigFields)
                Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                ' Release is output only. The new value is decided by the procedure, not by the
                ' caller.
                prmRelease.Direction = ParameterDirection.Output
                objCommand.Parameters.Add(prmRelease)
                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
                NewRelease = CType(prmRelease.Value, Integer)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                NewRelease = 0
            End Try

            Return NewRelease

        End Function

        Public Function CopyConfigFields(ByVal IDConfigFields As Integer) As Integer

            Dim New_IDConfigFields As Integer
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_CopyConfigFields", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim prmIDConfigFields As New SqlParameter("@IDConfigFields", SqlDbType.Int, 4)
                prmIDConfigFields.Value = IDConfigFields
                objCommand.Parameters.Add(prmIDConfigFields)
                Dim prmNew_IDConfigFields As New SqlParameter("@New_IDConfigFields", SqlDbType.Int, 4)
                prmNew_IDConfigFields.Direction = ParameterDirection.Output
                ' The source ID goes in as input and the copy's ID comes back in this separate
                ' output parameter, so the source ID is never overwritten.
                objCommand.Parameters.Add(prmNew_IDConfigFields)
                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
                New_IDConfigFields = CType(prmNew_IDConfigFields.Value, Integer)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                New_IDConfigFields = 0
            End Try

            Return New_IDConfigFields

        End Function

        ''' <summary>
        ''' Returns an open reader on the single row for the ID, or Nothing if opening or executing
        ''' fails. The caller owns the reader and must close it.
        ''' </summary>
        Public Function GetSingleConfigFields(ByVal IDConfigFields As Integer) As SqlDataReader

            Dim objDataReader As SqlDataReader
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_GetSingleConfigFields", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim prmIDConfigFields As New SqlParameter("@IDConfigFields", SqlDbType.Int, 4)
                prmIDConfigFields.Value = IDConfigFields
                objCommand.Parameters.Add(prmIDConfigFields)
                objConnection.Open()
                objDataReader = ExecuteReaderOrClose(objCommand)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Callers must check for Nothing before reading, because every failure handled
                ' here ends with a Nothing result.
                objDataReader = Nothing
            End Try

            Return objDataReader

        End Function

        ''' <summary>
        ''' Errors are passed on here, so any error reaches the caller whatever ThrowErrors says.
        ''' The caller must close the reader, and that also closes the connection.
        ''' </summary>
        Public Function GetConfigFieldsByTableNameSR(ByVal TableName As String) As SqlDataReader

            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objCommand As New SqlCommand("lgk_GetConfigFieldsByTableName", objConnection)
            objCommand.CommandType = CommandType.StoredProcedure
            ' The table name is passed as a parameter and never built into the command text.
            Dim prmTableName As New SqlParameter("@TableName", SqlDbType.NVarChar, 255)
            prmTableName.Value = TableName
            objCommand.Parameters.Add(prmTableName)
            objConnection.Open()
            Return ExecuteReaderOrClose(objCommand)

        End Function


        Public Function GetConfigFieldsByTableNameDS(ByVal TableName As String) As DataSet

            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objAdapter As New SqlDataAdapter("lgk_GetConfigFieldsByTableName", objConnection)
            objAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim prmTableName As New SqlParameter("@TableName", SqlDbType.NVarChar, 255)
            prmTableName.Value = TableName
            objAdapter.SelectCommand.Parameters.Add(prmTableName)
            Dim objDataSet As New DataSet
            ' Fill opens the closed connection for the query and closes it again, so the returned
            ' DataSet does not depend on any open connection.
            objAdapter.Fill(objDataSet)
            objConnection.Close()

            Return objDataSet

        End Function


        ''' <summary>
        ''' Errors are passed on here, so they reach the caller directly. The caller must close
        ''' the reader, and that also closes the connection.
        ''' </summary>
        Public Function GetConfigFieldsPackTypeSR(ByVal ConfigTablesID As Integer) As SqlDataReader

            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objCommand As New SqlCommand("lgk_GetConfigFieldsPackType", objConnection)
            objCommand.CommandType = CommandType.StoredProcedure
            Dim prmConfigTablesID As New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
            prmConfigTablesID.Value = ConfigTablesID
            objCommand.Parameters.Add(prmConfigTablesID)
            objConnection.Open()
            Return ExecuteReaderOrClose(objCommand)

        End Function


        ''' <summary>
        ''' Buffered counterpart of GetConfigFieldsPackTypeSR, keyed by ConfigTablesID. With no
        ''' handler, errors reach the caller directly.
        ''' </summary>
        Public Function GetConfigFieldsPackTypeDS(ByVal ConfigTablesID As Integer) As DataSet

            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objAdapter As New SqlDataAdapter("lgk_GetConfigFieldsPackType", objConnection)
            objAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim prmConfigTablesID As New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
            prmConfigTablesID.Value = ConfigTablesID
            objAdapter.SelectCommand.Parameters.Add(prmConfigTablesID)
            Dim objDataSet As New DataSet
            objAdapter.Fill(objDataSet)
            objConnection.Close()

            Return objDataSet

        End Function


        ''' <summary>
        ''' Runs lgk_DeleteConfigFile for the given IDConfigFile. It returns True unless an
        ''' exception occurs, so the result does not say whether a row existed or was removed.
        ''' </summary>
        Public Function DeleteConfigFile(ByVal IDConfigFile As Integer) As Boolean

            Dim RetVal As Boolean = True
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_DeleteConfigFile", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim prmIDConfigFile As New SqlParameter("@IDConfigFile", SqlDbType.Int, 4)
                prmIDConfigFile.Value = IDConfigFile
                objCommand.Parameters.Add(prmIDConfigFile)
                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                RetVal = False
            End Try

            Return RetVal

        End Function
#End Region

    End Class

End Namespace
