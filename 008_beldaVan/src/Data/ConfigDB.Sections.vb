' Data access for configuration section records: each public method runs one stored procedure
' through a SqlCommand or SqlDataAdapter with typed parameters. Writes and scalar lookups run
' inside Try blocks. On success they read output parameters after the command has run. On failure
' they either pass the exception to RaiseError or publish it through the Exception Management
' block, depending on ThrowErrors, and then return 0, False or Nothing. Reader and DataSet getters
' have no Try, so their exceptions reach the caller directly, and GetConfigSectionsOBJ builds on
' GetConfigSectionsDS to turn its first table into transport objects.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Data
    Partial Public Class ConfigDB
        Inherits Base


        Public Function AddConfigSections(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Code As String, ByVal EnumValue As Integer, ByVal ConfigLink As String, ByVal TitleField As String, ByVal SearchField As String, ByVal DescField As String, ByVal FromField As String, ByVal OrderBy As String, ByVal PortalField As String, ByVal IDField As String, ByVal Release As Integer, ByVal UseCTabIndex As Boolean, ByVal UseCTabID As Boolean, ByVal UseStartDir As Integer, ByVal DefaultIcon As String, ByVal Description As String, ByVal GlobalType As Integer, ByVal RecordStats As Boolean, ByVal TreeField As String, ByVal ListField As String, ByVal DateField As String, ByVal ImageField As String, ByVal CacheData As Integer, ByVal AuthField As String, ByVal PrintSrc As String, ByVal ConfigTablesID As Integer, ByVal PanelSrc As String, ByVal XMLSrc As String, ByVal ReleaseVal As Integer, ByVal EditLink As String) As Integer
            Try
                ' Each call builds its own connection and command, and nothing is kept between
                ' calls except the ConnectionString from Base.
                Dim myConnection As New SqlConnection(ConnectionString)
                ' With CommandType set to StoredProcedure, the command text is a procedure name
                ' and the parameters below are matched to it by name, not by position.
                Dim myCommand As New SqlCommand("lgk_AddConfigSections", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                ' This parameter is output only, so no Value is set; it is read back after
                ' execution in the Return below.
                Dim paramIDConfigSections As New SqlParameter("@IDConfigSections", SqlDbType.Int, 4)
                paramIDConfigSections.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(paramIDConfigSections)

                Dim paramConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
                paramConfigID.Value = ConfigID
                myCommand.Parameters.Add(paramConfigID)

                ' For VarChar parameters, Size caps how many characters are sent. A 200-character
                ' Title reaches the procedure as its first 150 characters, so a change to a column
                ' width needs the matching size changed here and in UpdateConfigSections.
                Dim paramTitle As New SqlParameter("@Title", SqlDbType.VarChar, 150)
                paramTitle.Value = Title
                myCommand.Parameters.Add(paramTitle)

                Dim paramName As New SqlParameter("@Name", SqlDbType.VarChar, 50)
                paramName.Value = Name
                myCommand.Parameters.Add(paramName)

                ' Only four characters fit here, so a code of "ABCDE" is sent as "ABCD".
                Dim paramCode As New SqlParameter("@Code", SqlDbType.VarChar, 4)
                paramCode.Value = Code
                myCommand.Parameters.Add(paramCode)

                Dim paramEnumValue As New SqlParameter("@EnumValue", SqlDbType.Int, 4)
                paramEnumValue.Value = EnumValue
                myCommand.Parameters.Add(paramEnumValue)

                Dim paramConfigLink As New SqlParameter("@ConfigLink", SqlDbType.VarChar, 50)
                paramConfigLink.Value = ConfigLink
                myCommand.Parameters.Add(paramConfigLink)

                Dim paramTitleField As New SqlParameter("@TitleField", SqlDbType.VarChar, 50)
                paramTitleField.Value = TitleField
                myCommand.Parameters.Add(paramTitleField)

                Dim paramSearchField As New SqlParameter("@SearchField", SqlDbType.VarChar, 200)
                paramSearchField.Value = SearchField
                myCommand.Parameters.Add(paramSearchField)

                Dim paramDescField As New SqlParameter("@DescField", SqlDbType.VarChar, 50)
                paramDescField.Value = DescField
                myCommand.Parameters.Add(paramDescField)

                Dim paramFromField As New SqlParameter("@FromField", SqlDbType.VarChar, 400)
                paramFromField.Value = FromField
                myCommand.Parameters.Add(paramFromField)

                Dim paramOrderBy As New SqlParameter("@OrderBy", SqlDbType.VarChar, 50)
                paramOrderBy.Value = OrderBy
                myCommand.Parameters.Add(paramOrderBy)

                Dim paramPortalField As New SqlParameter("@PortalField", SqlDbType.VarChar, 50)
                paramPortalField.Value = PortalField
                myCommand.Parameters.Add(paramPortalField)

                Dim paramIDField As New SqlParameter("@IDField", SqlDbType.VarChar, 50)
                paramIDField.Value = IDField
                myCommand.Parameters.Add(paramIDField)

                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                myCommand.Parameters.Add(paramRelease)

                ' Date.Today has a midnight time part, so LastUpdated records the day of the
                ' change rather than the moment.
                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                paramLastUpdated.Value = Date.Today
                myCommand.Parameters.Add(paramLastUpdated)

                ' CInt turns a VB True into -1, so Math.Abs maps True to 1 and False to 0 before
                ' the value goes into the Bit parameter. Every Boolean in this file is passed to
                ' the procedures this way.
                Dim paramUseCTabIndex As New SqlParameter("@UseCTabIndex", SqlDbType.Bit, 1)
                paramUseCTabIndex.Value = Math.Abs(CInt(UseCTabIndex))
                myCommand.Parameters.Add(paramUseCTabIndex)

                Dim paramUseCTabID As New SqlParameter("@UseCTabID", SqlDbType.Bit, 1)
                paramUseCTabID.Value = Math.Abs(CInt(UseCTabID))
                myCommand.Parameters.Add(paramUseCTabID)

                Dim paramUseStartDir As New SqlParameter("@UseStartDir", SqlDbType.Int, 4)
                paramUseStartDir.Value = UseStartDir
                myCommand.Parameters.Add(paramUseStartDir)

                Dim paramDefaultIcon As New SqlParameter("@DefaultIcon", SqlDbType.VarChar, 250)
                paramDefaultIcon.Value = DefaultIcon
                myCommand.Parameters.Add(paramDefaultIcon)

                Dim paramDescription As New SqlParameter("@Description", SqlDbType.VarChar, 2000)
                paramDescription.Value = Description
                myCommand.Parameters.Add(paramDescription)

                Dim paramGlobalType As New SqlParameter("@GlobalType", SqlDbType.Int, 4)
                paramGlobalType.Value = GlobalType
                myCommand.Parameters.Add(paramGlobalType)

                Dim paramRecordStats As New SqlParameter("@RecordStats", SqlDbType.Bit, 1)
                paramRecordStats.Value = Math.Abs(CInt(RecordStats))
                myCommand.Parameters.Add(paramRecordStats)

                Dim paramTreeField As New SqlParameter("@TreeField", SqlDbType.VarChar, 50)
                paramTreeField.Value = TreeField
                myCommand.Parameters.Add(paramTreeField)

                Dim paramListField As New SqlParameter("@ListField", SqlDbType.VarChar, 50)
                paramListField.Value = ListField
                myCommand.Parameters.Add(paramListField)

                Dim paramDateField As New SqlParameter("@DateField", SqlDbType.VarChar, 50)
                paramDateField.Value = DateField
                myCommand.Parameters.Add(paramDateField)

                Dim paramImageField As New SqlParameter("@ImageField", SqlDbType.VarChar, 50)
                paramImageField.Value = ImageField
                myCommand.Parameters.Add(paramImageField)

                Dim paramCacheData As New SqlParameter("@CacheData", SqlDbType.Int, 4)
                paramCacheData.Value = CacheData
                myCommand.Parameters.Add(paramCacheData)

                Dim paramAuthField As New SqlParameter("@AuthField", SqlDbType.VarChar, 50)
                paramAuthField.Value = AuthField
                myCommand.Parameters.Add(paramAuthField)

                Dim paramPrintSrc As New SqlParameter("@PrintSrc", SqlDbType.VarChar, 256)
                paramPrintSrc.Value = PrintSrc
                myCommand.Parameters.Add(paramPrintSrc)

                Dim paramConfigTablesID As New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
                paramConfigTablesID.Value = ConfigTablesID
                myCommand.Parameters.Add(paramConfigTablesID)

                Dim paramPanelSrc As New SqlParameter("@PanelSrc", SqlDbType.VarChar, 256)
                paramPanelSrc.Value = PanelSrc
                myCommand.Parameters.Add(paramPanelSrc)

                Dim paramXMLSrc As New SqlParameter("@XMLSrc", SqlDbType.VarChar, 256)
                paramXMLSrc.Value = XMLSrc
                myCommand.Parameters.Add(paramXMLSrc)

                Dim paramReleaseVal As New SqlParameter("@ReleaseVal", SqlDbType.Int, 4)
                paramReleaseVal.Value = ReleaseVal
                myCommand.Parameters.Add(paramReleaseVal)

                Dim paramEditLink As New SqlParameter("@EditLink", SqlDbType.VarChar, 50)
                paramEditLink.Value = EditLink
                myCommand.Parameters.Add(paramEditLink)

                ' The connection must be open before execution, and output parameter values are
                ' only available after the call below returns.
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

                ' If the procedure leaves the output as DBNull, CInt throws InvalidCastException,
                ' which lands in the Catch and yields 0.
                Return CInt(paramIDConfigSections.Value)
            Catch ex As Exception
                ' With ThrowErrors set, the exception goes to RaiseError together with this
                ' instance; otherwise it is published and not rethrown. In both cases execution
                ' reaches the Return below unless RaiseError itself throws.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Update a record in the ConfigSections table.
        ''' </summary>
        Public Function UpdateConfigSections(ByVal IDConfigSections As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Code As String, ByVal EnumValue As Integer, ByVal ConfigLink As String, ByVal TitleField As String, ByVal SearchField As String, ByVal DescField As String, ByVal FromField As String, ByVal OrderBy As String, ByVal PortalField As String, ByVal IDField As String, ByVal Release As Integer, ByVal UseCTabIndex As Boolean, ByVal UseCTabID As Boolean, ByVal UseStartDir As Integer, ByVal DefaultIcon As String, ByVal Description As String, ByVal GlobalType As Integer, ByVal RecordStats As Boolean, ByVal TreeField As String, ByVal ListField As String, ByVal DateField As String, ByVal ImageField As String, ByVal CacheData As Integer, ByVal AuthField As String, ByVal PrintSrc As String, ByVal ConfigTablesID As Integer, ByVal PanelSrc As String, ByVal XMLSrc As String, ByVal ReleaseVal As Integer, ByVal EditLink As String) As Boolean
            ' Takes the same parameters as AddConfigSections, except that @IDConfigSections is an
            ' input naming the row to change. No field can be left out, so a caller changing only
            ' a few values still passes the existing values of all the others.
            Try

                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_UpdateConfigSections", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                ' This is an input here, unlike the output parameter of the same name in
                ' AddConfigSections.
                Dim paramIDConfigSections As New SqlParameter("@IDConfigSections", SqlDbType.Int, 4)
                paramIDConfigSections.Value = IDConfigSections
                myCommand.Parameters.Add(paramIDConfigSections)

                Dim paramConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
                paramConfigID.Value = ConfigID
                myCommand.Parameters.Add(paramConfigID)

                Dim paramTitle As New SqlParameter("@Title", SqlDbType.VarChar, 150)
                paramTitle.Value = Title
                myCommand.Parameters.Add(paramTitle)

                Dim paramName As New SqlParameter("@Name", SqlDbType.VarChar, 50)
                paramName.Value = Name
                myCommand.Parameters.Add(paramName)

                Dim paramCode As New SqlParameter("@Code", SqlDbType.VarChar, 4)
                paramCode.Value = Code
                myCommand.Parameters.Add(paramCode)

                Dim paramEnumValue As New SqlParameter("@EnumValue", SqlDbType.Int, 4)
                paramEnumValue.Value = EnumValue
                myCommand.Parameters.Add(paramEnumValue)

                Dim paramConfigLink As New SqlParameter("@ConfigLink", SqlDbType.VarChar, 50)
                paramConfigLink.Value = ConfigLink
                myCommand.Parameters.Add(paramConfigLink)

                Dim paramTitleField As New SqlParameter("@TitleField", SqlDbType.VarChar, 50)
                paramTitleField.Value = TitleField
                myCommand.Parameters.Add(paramTitleField)

                Dim paramSearchField As New SqlParameter("@SearchField", SqlDbType.VarChar, 200)
                paramSearchField.Value = SearchField
                myCommand.Parameters.Add(paramSearchField)

                Dim paramDescField As New SqlParameter("@DescField", SqlDbType.VarChar, 50)
                paramDescField.Value = DescField
                myCommand.Parameters.Add(paramDescField)

                Dim paramFromField As New SqlParameter("@FromField", SqlDbType.VarChar, 400)
                paramFromField.Value = FromField
                myCommand.Parameters.Add(paramFromField)

                Dim paramOrderBy As New SqlParameter("@OrderBy", SqlDbType.VarChar, 50)
                paramOrderBy.Value = OrderBy
                myCommand.Parameters.Add(paramOrderBy)

                Dim paramPortalField As New SqlParameter("@PortalField", SqlDbType.VarChar, 50)
                paramPortalField.Value = PortalField
                myCommand.Parameters.Add(paramPortalField)

                Dim paramIDField As New SqlParameter("@IDField", SqlDbType.VarChar, 50)
                paramIDField.Value = IDField
                myCommand.Parameters.Add(paramIDField)

                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                myCommand.Parameters.Add(paramRelease)

                ' As in AddConfigSections, LastUpdated is stamped with today's date instead of
                ' being taken from the caller.
                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                paramLastUpdated.Value = Date.Today
                myCommand.Parameters.Add(paramLastUpdated)

                Dim paramUseCTabIndex As New SqlParameter("@UseCTabIndex", SqlDbType.Bit, 1)
                paramUseCTabIndex.Value = Math.Abs(CInt(UseCTabIndex))
                myCommand.Parameters.Add(paramUseCTabIndex)

                Dim paramUseCTabID As New SqlParameter("@UseCTabID", SqlDbType.Bit, 1)
                paramUseCTabID.Value = Math.Abs(CInt(UseCTabID))
                myCommand.Parameters.Add(paramUseCTabID)

                Dim paramUseStartDir As New SqlParameter("@UseStartDir", SqlDbType.Int, 4)
                paramUseStartDir.Value = UseStartDir
                myCommand.Parameters.Add(paramUseStartDir)

                Dim paramDefaultIcon As New SqlParameter("@DefaultIcon", SqlDbType.VarChar, 250)
                paramDefaultIcon.Value = DefaultIcon
                myCommand.Parameters.Add(paramDefaultIcon)

                Dim paramDescription As New SqlParameter("@Description", SqlDbType.VarChar, 2000)
                paramDescription.Value = Description
                myCommand.Parameters.Add(paramDescription)

                Dim paramGlobalType As New SqlParameter("@GlobalType", SqlDbType.Int, 4)
                paramGlobalType.Value = GlobalType
                myCommand.Parameters.Add(paramGlobalType)

                Dim paramRecordStats As New SqlParameter("@RecordStats", SqlDbType.Bit, 1)
                paramRecordStats.Value = Math.Abs(CInt(RecordStats))
                myCommand.Parameters.Add(paramRecordStats)

                Dim paramTreeField As New SqlParameter("@TreeField", SqlDbType.VarChar, 50)
                paramTreeField.Value = TreeField
                myCommand.Parameters.Add(paramTreeField)

                Dim paramListField As New SqlParameter("@ListField", SqlDbType.VarChar, 50)
                paramListField.Value = ListField
                myCommand.Parameters.Add(paramListField)

                Dim paramDateField As New SqlParameter("@DateField", SqlDbType.VarChar, 50)
                paramDateField.Value = DateField
                myCommand.Parameters.Add(paramDateField)

                Dim paramImageField As New SqlParameter("@ImageField", SqlDbType.VarChar, 50)
                paramImageField.Value = ImageField
                myCommand.Parameters.Add(paramImageField)

                Dim paramCacheData As New SqlParameter("@CacheData", SqlDbType.Int, 4)
                paramCacheData.Value = CacheData
                myCommand.Parameters.Add(paramCacheData)

                Dim paramAuthField As New SqlParameter("@AuthField", SqlDbType.VarChar, 50)
                paramAuthField.Value = AuthField
                myCommand.Parameters.Add(paramAuthField)

                Dim paramPrintSrc As New SqlParameter("@PrintSrc", SqlDbType.VarChar, 256)
                paramPrintSrc.Value = PrintSrc
                myCommand.Parameters.Add(paramPrintSrc)

                Dim paramConfigTablesID As New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
                paramConfigTablesID.Value = ConfigTablesID
                myCommand.Parameters.Add(paramConfigTablesID)

                Dim paramPanelSrc As New SqlParameter("@PanelSrc", SqlDbType.VarChar, 256)
                paramPanelSrc.Value = PanelSrc
                myCommand.Parameters.Add(paramPanelSrc)

                Dim paramXMLSrc As New SqlParameter("@XMLSrc", SqlDbType.VarChar, 256)
                paramXMLSrc.Value = XMLSrc
                myCommand.Parameters.Add(paramXMLSrc)

                Dim paramReleaseVal As New SqlParameter("@ReleaseVal", SqlDbType.Int, 4)
                paramReleaseVal.Value = ReleaseVal
                myCommand.Parameters.Add(paramReleaseVal)

                Dim paramEditLink As New SqlParameter("@EditLink", SqlDbType.VarChar, 50)
                paramEditLink.Value = EditLink
                myCommand.Parameters.Add(paramEditLink)

                myConnection.Open()
                ' A failure during execution goes to the Catch and returns False. The True below
                ' only means no exception occurred; it does not confirm that a row with that ID
                ' exists.
                ExecuteNonQueryAndClose(myCommand)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return False
            End Try
            Return True
        End Function

        Public Function GetConfigSectionsByName(ByVal Name As String, Optional ByRef ConfigName As String = "") As Integer
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_GetConfigSectionsByName", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramName As New SqlParameter("@Name", SqlDbType.VarChar, 50)
                paramName.Value = Name
                myCommand.Parameters.Add(paramName)

                ' On an output VarChar, Size 50 also limits how many characters the procedure can
                ' return.
                Dim paramConfigName As New SqlParameter("@ConfigName", SqlDbType.VarChar, 50)
                paramConfigName.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(paramConfigName)

                Dim paramIDConfigSections As New SqlParameter("@IDConfigSections", SqlDbType.Int, 4)
                paramIDConfigSections.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(paramIDConfigSections)


                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

                ' ConfigName is assigned before the key is read. If @ConfigName comes back as
                ' DBNull, CStr throws here, the method returns 0 and ConfigName keeps the value
                ' the caller passed in.
                ConfigName = CStr(paramConfigName.Value)
                Return CInt(paramIDConfigSections.Value)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try
        End Function

        Public Function FlipConfigSectionsRelease(ByVal IDConfigSections As Integer) As Integer
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_FlipConfigSectionsRelease", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDConfigSections As New SqlParameter("@IDConfigSections", SqlDbType.Int, 4)
                paramIDConfigSections.Value = IDConfigSections
                myCommand.Parameters.Add(paramIDConfigSections)

                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(paramRelease)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
                ' The output value stays on the parameter object after execution has finished, so
                ' it can still be read here.
                Return CInt(paramRelease.Value)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try
        End Function

        Public Function GetConfigSectionsNextEnum() As Integer
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_GetConfigSectionsNextEnum", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramenumValue As New SqlParameter("@enumValue", SqlDbType.Int, 4)
                paramenumValue.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(paramenumValue)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
                ' If @enumValue comes back as DBNull, CInt throws and the Catch returns 0, not 1.
                Return CInt(paramenumValue.Value) + 1
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try
        End Function

        Public Function CopyConfigSections(ByVal IDConfigSections As Integer) As Integer
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_CopyConfigSections", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDConfigSections As New SqlParameter("@IDConfigSections", SqlDbType.Int, 4)
                paramIDConfigSections.Value = IDConfigSections
                myCommand.Parameters.Add(paramIDConfigSections)

                Dim paramNew_IDConfigSections As New SqlParameter("@New_IDConfigSections", SqlDbType.Int, 4)
                paramNew_IDConfigSections.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(paramNew_IDConfigSections)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

                Return CInt(paramNew_IDConfigSections.Value)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Opens a connection and returns a live SqlDataReader over the sections of one ConfigID,
        ''' using the same procedure as GetConfigSectionsDS. Nothing in this method closes the
        ''' connection after a successful execution, so the caller must close the returned reader.
        ''' With no Try here, a failed Open or execution reaches the caller directly instead of
        ''' going through ThrowErrors.
        ''' </summary>
        Public Function GetConfigSectionsSR(ByVal ConfigID As Integer) As SqlDataReader
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetConfigSections", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            paramConfigID.Value = ConfigID
            myCommand.Parameters.Add(paramConfigID)

            myConnection.Open()
            Return ExecuteReaderOrClose(myCommand)
        End Function

        ''' <summary>
        ''' Follows the same reader pattern for all sections. ShowAll is sent as a Bit: 1 for True
        ''' and 0 for False, via the Abs conversion.
        ''' </summary>
        Public Function GetAllConfigSectionsSR(Optional ByVal ShowAll As Boolean = False) As SqlDataReader
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetAllConfigSections", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            paramShowAll.Value = Math.Abs(CInt(ShowAll))
            myCommand.Parameters.Add(paramShowAll)

            myConnection.Open()
            Return ExecuteReaderOrClose(myCommand)
        End Function

        Public Function GetCompleteConfigSectionsDS(Optional ByVal ShowAll As Boolean = False) As DataSet
            'erstellt command object
            Dim myConnection As New SqlConnection(Me.ConnectionString)
            Dim myCommand As New SqlDataAdapter("lgk_GetCompleteConfigSections", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            'Add Parameters to SPROC
            Dim paramShowAll As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
            paramShowAll.Value = Math.Abs(CInt(ShowAll))
            myCommand.SelectCommand.Parameters.Add(paramShowAll)
            Dim result As New DataSet
            ' Fill opens the closed connection itself and closes it again afterwards, which is why
            ' there is no explicit Open before it.
            myCommand.Fill(result)
            myConnection.Close()
            Return result
        End Function

        ''' <summary>
        ''' Converts the rows from GetConfigSectionsDS into an array of transport ConfigSections
        ''' objects, one per row, in the order of the first table. Returns Nothing rather than an
        ''' empty array when there are no rows, so callers must check for Nothing before iterating.
        ''' </summary>
        Public Function GetConfigSectionsOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigSections()
            Try
                Dim row As DataRowView
                Dim result As DataSet
                result = GetConfigSectionsDS(ConfigID)
                Dim ConfigSectionsView As DataView
                ' The DataView has no filter or sort, so its count and row order are those of the
                ' table.
                ConfigSectionsView = New DataView(result.Tables(0))
                If ConfigSectionsView.Count > 0 Then
                    ' VB array bounds are upper indices: three rows give t(2), with slots 0 to 2
                    ' filled in turn as p counts up.
                    Dim t(ConfigSectionsView.Count - 1) As beldaVan.Transport.ConfigSections
                    Dim p As Integer = 0
                    ' For Each over a DataView yields DataRowView items, and their Item reads the
                    ' underlying row's columns by name.
                    For Each row In ConfigSectionsView
                        ' Every column is cast directly, so a DBNull in any of them, such as a
                        ' NULL EditLink, makes CStr, CInt, CDate or CBool throw. The Catch then
                        ' returns Nothing for the whole array. The arguments are positional, so
                        ' adding a column means matching the transport constructor's parameter
                        ' order here.
                        t(p) = New beldaVan.Transport.ConfigSections(CInt(row.Item("IDConfigSections")), CInt(row.Item("ConfigID")), CStr(row.Item("Title")), CStr(row.Item("Name")), CStr(row.Item("Code")), CInt(row.Item("EnumValue")), CStr(row.Item("ConfigLink")), CStr(row.Item("TitleField")), CStr(row.Item("SearchField")), CStr(row.Item("DescField")), CStr(row.Item("FromField")), CStr(row.Item("OrderBy")), CStr(row.Item("PortalField")), CStr(row.Item("IDField")), CInt(row.Item("Release")), CDate(row.Item("LastUpdated")), CBool(row.Item("UseCTabIndex")), CBool(row.Item("UseCTabID")), CInt(row.Item("UseStartDir")), CStr(row.Item("DefaultIcon")), CStr(row.Item("Description")), CInt(row.Item("GlobalType")), CBool(row.Item("RecordStats")), CStr(row.Item("TreeField")), CStr(row.Item("ListField")), CStr(row.Item("DateField")), CStr(row.Item("ImageField")), CInt(row.Item("CacheData")), CStr(row.Item("AuthField")), CStr(row.Item("PrintSrc")), CInt(row.Item("ConfigTablesID")), CStr(row.Item("PanelSrc")), CStr(row.Item("XMLSrc")), CInt(row.Item("ReleaseVal")), CStr(row.Item("EditLink")))
                        p = p + 1
                    Next
                    Return t
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' This is the same value as the no-rows case, so Nothing can mean either an empty
                ' result or a caught failure.
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Fills a DataSet from lgk_GetConfigSections for one ConfigID, and GetConfigSectionsOBJ
        ''' reads the first table it produces. Exceptions are not caught here; when the call comes
        ''' through GetConfigSectionsOBJ, they land in that method's Catch.
        ''' </summary>
        Public Function GetConfigSectionsDS(ByVal ConfigID As Integer) As DataSet
            'erstellt command object
            Dim myConnection As New SqlConnection(Me.ConnectionString)
            Dim myCommand As New SqlDataAdapter("lgk_GetConfigSections", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            'Add Parameters to SPROC
            Dim paramConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            paramConfigID.Value = ConfigID
            myCommand.SelectCommand.Parameters.Add(paramConfigID)
            Dim result As New DataSet
            myCommand.Fill(result)
            myConnection.Close()
            Return result
        End Function

    End Class
End Namespace
