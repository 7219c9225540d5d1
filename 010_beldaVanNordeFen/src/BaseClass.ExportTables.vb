' Brings the stored field configuration of a table in line with the live SQL Server columns, then
' rebuilds every table that belongs to a configuration. SyncField reads the table's config row and
' marks all its field rows. It walks Information_Schema.Columns in ordinal order, adding a config
' field for each new column or updating the matching row, and it bumps the version and sets change
' flags when the position or type moves. It then calls DeleteAllConfigFieldsFalse for the table.
' ExportTables loops over a configuration's tables, optionally calls SyncField, then calls
' BuildTable for each; both need a non-blank connection string and call SetConnection before using
' objConfig.
Imports beldaVan.Data
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports PriteLix.Support
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports Xheo.Licensing
Imports Microsoft
Imports System.Data.SqlTypes


Partial Public Class BaseClass
    '********************************************************************************
    '  Define Variables
    '--------------------------------------------------------------------------------


    '********************************************************************************
    '  Class Properties
    '--------------------------------------------------------------------------------

#Region "*Properties like _connection and _config*"

#End Region


    '********************************************************************************
    '  Class Methods
    '--------------------------------------------------------------------------------

    Public Function SyncField(ByVal ConfigTableID As Integer, Optional ByVal FixOrdinalCount As Boolean = False) As Boolean
        ' View over the stored field rows for the table, filtered per column by Name; it stays
        ' Nothing when no rows are stored, which sends every column to the plain add branch.
        Dim dv As DataView
        Dim intOrdinalPosition As Integer
        Dim intCount As Integer = 0

        ' Failures are reported through SendMsgError and a False return rather than by throwing.
        If _ConnectionString.Length = 0 Then
            SendMsgError(Me, New QuickPackEventArgs("Connection String is blank"))
            Return False
        End If

        ' Declared outside the Try so the Finally block can close whichever reader is still open.
        Dim drRead As SqlClient.SqlDataReader = Nothing
        Dim drField As SqlClient.SqlDataReader = Nothing
        Try
            Dim ds As DataSet

            'Open connection
            SetConnection()

            'Get tables info
            drRead = objConfig.GetSingleConfigTables(ConfigTableID)
            ' No row means the config table ID is unknown; that case is handled in the Else branch
            ' near the end.
            If drRead.Read Then

                'Flip all config fields to ensure they c=get flagged for deletion if not in database
                objConfig.FlipAllConfigFields(ConfigTableID)

                'Get fields info
                ds = objConfig.GetConfigFieldsDS(ConfigTableID)
                If ds.Tables(0) Is Nothing OrElse ds.Tables(0).Rows.Count = 0 Then
                    dv = Nothing
                Else
                    dv = New DataView(ds.Tables(0))
                End If

                'Check and add primary info
                Dim PrimaryFields As New Hashtable
                ' Fills PrimaryFields with the table's primary key columns; the lookup below
                ' lowercases the column name, so only keys stored in lowercase will match.
                GetPrimaryFields(CStr(drRead("name")), PrimaryFields)

                'Sync field info
                Dim cmd As String
                ' Single quotes in the table name are doubled, so a'b becomes a''b inside the
                ' literal; the filter uses only Table_Name, not the schema.
                cmd = "select * from Information_Schema.Columns where Table_Name='" _
                 & Replace(CStr(drRead("name")), "'", "''") & "' ORDER BY ORDINAL_POSITION;"
                drField = objConfig.GetSQLPassThroughSR(cmd, Nothing)
                Dim isPrimary As Boolean
                Dim CanBeNull As Boolean
                ' A table with no columns here is treated as missing from the database (see the
                ' Else branch).
                If drField.HasRows Then
                    Do While drField.Read
                        intCount += 1
                        intOrdinalPosition = CInt(drField("ORDINAL_POSITION"))
                        ' intCount is the running position; for example, if the columns report
                        ' ordinals 1, 2, 4, the third column has intCount 3. With FixOrdinalCount
                        ' it is stored at 3 and only an info message is sent; otherwise 4 is kept
                        ' and an error is sent.
                        If FixOrdinalCount Then
                            If intCount <> intOrdinalPosition Then
                                SendMsgInfo(Me, New QuickPackEventArgs(CStr("SQL Server possibly has an outdated ordinal count for table:" & drRead("name") & ", field: " & drField("COLUMN_NAME"))))
                                intOrdinalPosition = intCount
                            End If
                        Else
                            If intCount <> intOrdinalPosition Then
                                SendMsgError(Me, New QuickPackEventArgs(CStr("SQL Server possibly has an outdated ordinal count for table:" & drRead("name") & ", field: " & drField("COLUMN_NAME"))))
                            End If
                        End If
                        'Set primary
                        isPrimary = False
                        If PrimaryFields.ContainsKey(CStr(drField("COLUMN_NAME")).ToLower) Then
                            isPrimary = True
                        End If

                        'Check is it can be null
                        If CStr(drField("IS_NULLABLE")).ToUpper.Trim(" "c) = "YES" Then
                            CanBeNull = True
                        Else
                            CanBeNull = False
                        End If

                        If Not dv Is Nothing Then
                            ' Quotes are doubled for the DataView filter expression just as for
                            ' the SQL text.
                            dv.RowFilter = "Name='" & Replace(CStr(drField("COLUMN_NAME")), "'", "''") & "'"
                            Dim br As Integer = dv.Count
                            Dim tblVerID As Integer
                            ' No stored row for this column: it is new, so ChangeMinor is set and
                            ' a config field is added.
                            If br = 0 Then
                                ChangeMinor = True
                                ' With _IgnoreNullIfDefault, a column that has a default is stored
                                ' as not nullable even when IS_NULLABLE is YES; without a default,
                                ' the real nullability is kept.
                                If _IgnoreNullIfDefault Then
                                    If CDBNull(drField("COLUMN_DEFAULT"), DBDataTypes.DBString) <> "" Then
                                        ' Title and name both take the column name.
                                        ' Math.Abs(CInt(isPrimary)) turns True into 1, because
                                        ' CInt(True) is -1, and False into 0. The version comes
                                        ' from the table's tblVersion.
                                        objConfig.AddConfigFields(ConfigTableID, CStr(drField("COLUMN_NAME")), CStr(drField("COLUMN_NAME")), intOrdinalPosition, ReturnType(CStr(drField("DATA_TYPE"))), CDBNull(drField("CHARACTER_MAXIMUM_LENGTH"), DBDataTypes.DBInteger), 0, 0, 1, drRead("tblVersion"), "", CDBNull(drField("COLUMN_DEFAULT"), DBDataTypes.DBString), False, isPrimary, 1, 1, CDBNull(drField("COLLATION_NAME"), DBDataTypes.DBString), Math.Abs(CInt(isPrimary)), 0, 0, Math.Abs(CInt(isPrimary)), 0, 0)
                                    Else
                                        objConfig.AddConfigFields(ConfigTableID, CStr(drField("COLUMN_NAME")), CStr(drField("COLUMN_NAME")), intOrdinalPosition, ReturnType(CStr(drField("DATA_TYPE"))), CDBNull(drField("CHARACTER_MAXIMUM_LENGTH"), DBDataTypes.DBInteger), 0, 0, 1, drRead("tblVersion"), "", CDBNull(drField("COLUMN_DEFAULT"), DBDataTypes.DBString), CanBeNull, isPrimary, 1, 1, CDBNull(drField("COLLATION_NAME"), DBDataTypes.DBString), Math.Abs(CInt(isPrimary)), 0, 0, Math.Abs(CInt(isPrimary)), 0, 0)
                                    End If
                                Else
                                    objConfig.AddConfigFields(ConfigTableID, CStr(drField("COLUMN_NAME")), CStr(drField("COLUMN_NAME")), intOrdinalPosition, ReturnType(CStr(drField("DATA_TYPE"))), CDBNull(drField("CHARACTER_MAXIMUM_LENGTH"), DBDataTypes.DBInteger), 0, 0, 1, drRead("tblVersion"), "", CDBNull(drField("COLUMN_DEFAULT"), DBDataTypes.DBString), CanBeNull, isPrimary, 1, 1, CDBNull(drField("COLLATION_NAME"), DBDataTypes.DBString), Math.Abs(CInt(isPrimary)), 0, 0, Math.Abs(CInt(isPrimary)), 0, 0)
                                End If
                            Else
                                ' Only the first matching row is updated; its user-set values such
                                ' as Title, Description and Logging are carried over unchanged.
                                tblVerID = CInt(dv(0)("tblVersion"))
                                ' A change in position or mapped type counts as a major change;
                                ' for example, a stored tblVersion of 3 is written back as 4.
                                ' Other differences keep the version.
                                If intOrdinalPosition <> dv(0)("fdSort") Or ReturnType(CStr(drField("DATA_TYPE"))) <> CInt(dv(0)("fdType")) Then
                                    ChangeMajor = True
                                    tblVerID += 1
                                End If
                                If _IgnoreNullIfDefault Then
                                    If CDBNull(drField("COLUMN_DEFAULT"), DBDataTypes.DBString) <> "" Then
                                        objConfig.UpdateConfigFields(CInt(dv(0)("IDConfigFields")), ConfigTableID, CStr(dv(0)("Title")), CStr(drField("COLUMN_NAME")), intOrdinalPosition, ReturnType(CStr(drField("DATA_TYPE"))), CDBNull(drField("CHARACTER_MAXIMUM_LENGTH"), DBDataTypes.DBInteger), dv(0)("Translated"), dv(0)("Logging"), 1, tblVerID, dv(0)("Description"), CDBNull(drField("COLUMN_DEFAULT"), DBDataTypes.DBString), False, dv(0)("fdIdentity"), dv(0)("fdSeed"), dv(0)("fdIncrement"), CDBNull(drField("COLLATION_NAME"), DBDataTypes.DBString), dv(0)("fdPrimary"), dv(0)("ConfigFieldsID"), dv(0)("CloneType"), dv(0)("PackType"), dv(0)("ConfigStylesID"), dv(0)("ManageType"))
                                    Else
                                        objConfig.UpdateConfigFields(CInt(dv(0)("IDConfigFields")), ConfigTableID, CStr(dv(0)("Title")), CStr(drField("COLUMN_NAME")), intOrdinalPosition, ReturnType(CStr(drField("DATA_TYPE"))), CDBNull(drField("CHARACTER_MAXIMUM_LENGTH"), DBDataTypes.DBInteger), dv(0)("Translated"), dv(0)("Logging"), 1, tblVerID, dv(0)("Description"), CDBNull(drField("COLUMN_DEFAULT"), DBDataTypes.DBString), CanBeNull, dv(0)("fdIdentity"), dv(0)("fdSeed"), dv(0)("fdIncrement"), CDBNull(drField("COLLATION_NAME"), DBDataTypes.DBString), dv(0)("fdPrimary"), dv(0)("ConfigFieldsID"), dv(0)("CloneType"), dv(0)("PackType"), dv(0)("ConfigStylesID"), dv(0)("ManageType"))
                                    End If
                                Else
                                    objConfig.UpdateConfigFields(CInt(dv(0)("IDConfigFields")), ConfigTableID, CStr(dv(0)("Title")), CStr(drField("COLUMN_NAME")), intOrdinalPosition, ReturnType(CStr(drField("DATA_TYPE"))), CDBNull(drField("CHARACTER_MAXIMUM_LENGTH"), DBDataTypes.DBInteger), dv(0)("Translated"), dv(0)("Logging"), 1, tblVerID, dv(0)("Description"), CDBNull(drField("COLUMN_DEFAULT"), DBDataTypes.DBString), CanBeNull, dv(0)("fdIdentity"), dv(0)("fdSeed"), dv(0)("fdIncrement"), CDBNull(drField("COLLATION_NAME"), DBDataTypes.DBString), dv(0)("fdPrimary"), dv(0)("ConfigFieldsID"), dv(0)("CloneType"), dv(0)("PackType"), dv(0)("ConfigStylesID"), dv(0)("ManageType"))

                                End If
                                ' Extra rows with the same Name are duplicates: ChangeMajor is set
                                ' and each one with a nonzero Release is flipped, leaving the
                                ' first row as the active entry.
                                If dv.Count > 1 Then
                                    ChangeMajor = True
                                    For i As Integer = 1 To dv.Count - 1
                                        If dv(i)("Release") <> 0 Then
                                            objConfig.FlipConfigFieldsRelease(CInt(dv(i)("IDConfigFields")))
                                        End If
                                    Next
                                End If
                            End If
                            ' Leaves the view unfiltered once the column is handled.
                            dv.RowFilter = ""
                        Else
                            ' Reached only when no field rows were stored. It uses the raw
                            ' ORDINAL_POSITION, so FixOrdinalCount has no effect on this path.
                            objConfig.AddConfigFields(ConfigTableID, CStr(drField("COLUMN_NAME")), CStr(drField("COLUMN_NAME")), drField("ORDINAL_POSITION"), ReturnType(CStr(drField("DATA_TYPE"))), CDBNull(drField("CHARACTER_MAXIMUM_LENGTH"), DBDataTypes.DBInteger), 0, 0, 1, drRead("tblVersion"), "", CDBNull(drField("COLUMN_DEFAULT"), DBDataTypes.DBString), CanBeNull, isPrimary, 1, 1, CDBNull(drField("COLLATION_NAME"), DBDataTypes.DBString), Math.Abs(CInt(isPrimary)), 0, 0, Math.Abs(CInt(isPrimary)), 0, 0)
                        End If
                    Loop
                Else
                    ' The table has no columns in the database, so its config table entry is
                    ' deleted.
                    SendMsgInfo(Me, New QuickPackEventArgs(CStr("Table not found in database: " & drRead("name"))))
                    objConfig.DeleteConfigTables(ConfigTableID)
                End If
                ' Closed before the delete below so that objConfig can issue further commands.
                drField.Close()

                ' Runs on both paths, including after the config table itself was deleted.
                objConfig.DeleteAllConfigFieldsFalse(ConfigTableID)

            Else
                ' An unknown ID still deletes any config fields under it, and the method still
                ' returns True.
                SendMsgError(Me, New QuickPackEventArgs("Table ID not found:" & ConfigTableID))
                objConfig.DeleteAllConfigFields(ConfigTableID)
            End If
            drRead.Close()
            Return True

        Catch ex As Exception
            SendMsgError(Me, New QuickPackEventArgs(ex))
            Return False
        Finally
            ' On the normal path both readers are already closed; this covers an exception raised
            ' partway through.
            If drField IsNot Nothing AndAlso Not drField.IsClosed Then drField.Close()
            If drRead IsNot Nothing AndAlso Not drRead.IsClosed Then drRead.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns False only for a blank connection string or an exception; failures for individual
    ''' tables are reported but still give True.
    ''' </summary>
    Public Function ExportTables(ByVal aConfigID As Integer, Optional ByVal ForceSyncFields As Boolean = False) As Boolean

        If _ConnectionString.Length = 0 Then
            SendMsgError(Me, New QuickPackEventArgs("Connection String is blank"))
            Return False
        End If

        ' A value of zero or less keeps the _ConfigID already set on the instance.
        If aConfigID > 0 Then _ConfigID = aConfigID

        Try
            Dim ds As DataSet
            Dim dr As DataRow
            Dim intRow As Integer

            'Open connection
            SetConnection()

            'Get Modules Table
            ds = objConfig.GetConfigTablesDS(_ConfigID)

            'Loop through every table
            If ds.Tables(0).Rows.Count <> 0 Then

                For intRow = 0 To ds.Tables(0).Rows.Count - 1
                    dr = ds.Tables(0).Rows(intRow)
                    ' The maximum is Count - 1, so with 5 tables the progress runs from 0 to 4
                    ' against a maximum of 4.
                    SendProgress(intRow, "Exporting tables", ds.Tables(0).Rows.Count - 1, False)
                    If ForceSyncFields Then
                        ' SyncField is called without FixOrdinalCount, so ordinal mismatches are
                        ' only reported and the database ordinals are kept.
                        If Not SyncField(CInt(dr("IDConfigTables"))) Then
                            SendMsgError(Me, New QuickPackEventArgs(CStr("Failed to sync fields for " & dr("name"))))
                        End If
                    End If
                    ' BuildTable runs even when the sync failed, and a failure on one table does
                    ' not stop the loop.
                    If Not BuildTable(CStr(dr("name")), CInt(dr("IDConfigTables"))) Then
                        SendMsgError(Me, New QuickPackEventArgs(CStr("Failed to build table for " & dr("name"))))
                    End If

                Next intRow

            End If
            Return True

        Catch ex As Exception
            SendMsgError(Me, New QuickPackEventArgs(ex))
            Return False
        End Try

    End Function


End Class
