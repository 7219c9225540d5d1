' Generates SQL install scripts and keeps the stored-procedure configuration in step with
' procedures read from the database. BuildTable turns a table's column configuration rows into a
' CREATE TABLE script in a .TAB file, and ExportStoreProcedures writes each configured procedure's
' loaded text to a .PRC file. SyncSP matches the loaded procedures that reference one table
' against that table's link rows, adding, updating or deleting configuration records, and
' SyncSPByTables runs it for every configured table after at most one load. The shared _SPNames
' and _SPValues collections are filled by LoadSPs, so export and sync depend on a load having run
' first, either inside the call or earlier. LoadASP rebuilds one procedure's source from the
' system catalog.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports System.Diagnostics
Imports Xceed.Compression
Imports Xceed.Compression.Formats
Imports Xceed.Zip
Imports PriteLix.Support
Imports PriteLix.Support.DBConvertNulls
Imports beldaVan.Core
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Partial Public Class BaseClass

#Region " Private declarations "

    ' Stored procedure objects

#End Region


#Region " Table functionality "

    ''' <summary>
    ''' Returns True only after the script file is written; with no column rows, or on any
    ''' exception, it falls through and returns the default False.
    ''' </summary>
    Private Function BuildTable(ByVal tbName As String, ByVal IDConfigTables As Integer) As Boolean
        Dim SB As StringBuilder = New StringBuilder
        Dim SB1 As StringBuilder = New StringBuilder
        Dim CS As String = ""

        Dim DR As SqlDataReader
        Dim SW As StreamWriter


        Try
            SetConnection()

            DR = objConfig.GetConfigFieldsSR(IDConfigTables)
            If DR.HasRows Then
                SB.Append("CREATE TABLE [dbo].[" & tbName & "] (" & vbCr)
                While DR.Read()
                    ' Columns whose Release is zero or less are skipped entirely, including their
                    ' description and any primary key flag.
                    If DR("Release") > 0 Then
                        ' fdType holds a SqlDbType value, and its lowercased enum name becomes the
                        ' SQL type, e.g. SqlDbType.NVarChar gives "[nvarchar]".
                        SB.Append("    [" & DR("Name") & "] [" & CType(DR("fdType"), SqlDbType).ToString.ToLower & "] ")
                        If CType(DR("fdIdentity"), Boolean) Then
                            ' Identity columns get only seed, increment and nullability; size,
                            ' collation and default are not written for them.
                            SB.Append("IDENTITY (" & DR("fdSeed") & ", " & DR("fdIncrement") & ") ")
                            If DR("fdNull") <> 0 Then
                                SB.Append("NULL ,")
                            Else
                                SB.Append("NOT NULL ,")
                            End If
                        Else
                            Select Case CType(DR("fdType"), SqlDbType)
                                Case SqlDbType.Binary, SqlDbType.Char, SqlDbType.Image, SqlDbType.NChar, SqlDbType.NVarChar, SqlDbType.VarBinary, SqlDbType.VarChar
                                    ' A length is written only for these variable or fixed length
                                    ' types, and a size of 0 writes none; e.g. fdSize 50 gives
                                    ' "(50) ".
                                    If DR("fdSize") <> 0 And DR("fdSize") Then SB.Append("(" & DR("fdSize") & ") ")
                            End Select

                            If DR("fdCollate") <> "" Then SB.Append("COLLATE " & DR("fdCollate") & " ")

                            ' NULL is chosen when fdNull is non-zero, or when _IgnoreNullIfDefault
                            ' is False and the CDBNull conversion of fdDefault gives an empty
                            ' string; otherwise NOT NULL.
                            If (DR("fdNull") <> 0) Or (Not _IgnoreNullIfDefault And CDBNull(DR("fdDefault"), DBDataTypes.DBBoolean) = "") Then SB.Append("NULL ") Else SB.Append("NOT NULL ")

                            If DR("fdDefault") <> "" Then SB.Append("CONSTRAINT [DF_<DBNAME>_" & tbName & "_" & DR("Name") & "] DEFAULT " & DR("fdDefault"))

                            ' Every column ends in ", " and then gets vbCr below, so the script
                            ' always ends in those three characters before the closing step.
                            SB.Append(", ")
                        End If

                        ' CS is overwritten for each primary column, so only the last primary key
                        ' column read ends up in the constraint.
                        If CType(DR("fdPrimary"), Boolean) Then
                            CS = "    CONSTRAINT [PK_" & tbName & "] PRIMARY KEY CLUSTERED" & vbCr
                            CS &= "    (" & vbCr & "[" & DR("Name") & "]" & vbCr
                            CS &= "    ) WITH FILLFACTOR = 90 ON [PRIMARY]" & vbCr
                        End If
                        SB.Append(vbCr)

                        ' Descriptions go into a separate script that is appended after the table,
                        ' with single quotes doubled so the text stays a valid SQL literal.
                        If DR("description") <> "" Then
                            SB1.Append("exec sp_addextendedproperty N'MS_Description', N'" & CStr(DR("description")).Replace("'", "''") & "', N'user', N'dbo', N'table', N'" & tbName & "', N'column', N'" & DR("name") & "'" & vbCr)
                            SB1.Append(vbCr)
                        End If
                    End If
                End While

                ' Without a primary key the trailing comma, space and vbCr are cut so the last
                ' column has no comma; with a key the comma stays because the constraint follows.
                If CS.Length = 0 Then
                    SB.Remove(SB.Length - 3, 3)
                    SB.Append(vbCr & ") ON [PRIMARY] " & vbCr & vbCr & vbCr & SB1.ToString)
                Else
                    SB.Append(vbCr & CS & ") ON [PRIMARY] " & vbCr & vbCr & vbCr & SB1.ToString)
                End If

                ' _InstallDirectory is concatenated directly, so it has to end with a path
                ' separator for the Table folder to land inside it.
                If Not Directory.Exists(_InstallDirectory & "Table") Then Directory.CreateDirectory(_InstallDirectory & "Table")
                ' File.CreateText replaces any existing script of the same name.
                SW = File.CreateText(_InstallDirectory & "Table\" & tbName & ".TAB")
                SW.Write(SB.ToString)
                SW.Close()
                DR.Close()
                Return True
            Else
                SendMsgInfo(Me, New QuickPackEventArgs("Table not found in database: " & tbName))
            End If
            DR.Close()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SendMsgError(Me, New QuickPackEventArgs(ex))
        End Try
    End Function


#End Region


#Region " Sync SPs "

    ''' <summary>
    ''' Export the configured stored procedures to a file
    ''' </summary>
    ''' <param name="aConfigID">Config ID of database to export stored procedures for.</param>
    ''' <param name="ForceSyncSPs">Boolean value determining if stored procedures should be forced to load
    ''' from database before export.</param>
    ''' <returns>Boolean value indicating if export was successful.</returns>
    Public Function ExportStoreProcedures(ByVal aConfigID As Integer, Optional ByVal ForceSyncSPs As Boolean = False) As Boolean
        Dim DS As DataSet
        Dim DR As DataRow
        Dim Index As Integer
        Dim SP As StoredProcedure
        Dim SW As StreamWriter
        Dim SB As StringBuilder

        If _ConnectionString.Length = 0 Then
            SendMsgError(Me, New QuickPackEventArgs("Connection String is blank"))
            Return False
        End If

        ' A non-positive aConfigID keeps whatever _ConfigID was set before.
        If aConfigID > 0 Then _ConfigID = aConfigID

        ' LoadSPs fills _SPNames and _SPValues used below; ForceSyncSPs is passed through as its
        ' third argument.
        If Not LoadSPs(_ConfigID, False, ForceSyncSPs) Then
            SendMsgError(Me, New QuickPackEventArgs("Error loading stored procedures from database"))
            Return False
        End If

        Try
            SetConnection()
            DS = objConfig.GetConfigSPDS(_ConfigID)
            If DS.Tables(0).Rows.Count <> 0 Then
                For Index = 0 To DS.Tables(0).Rows.Count - 1
                    DR = DS.Tables(0).Rows(Index)
                    ' The maximum passed is Count - 1, so the last row's index equals the maximum.
                    SendProgress(Index, "Exporting stored procedures", DS.Tables(0).Rows.Count - 1, False)
                    ' Only configured procedures that were also loaded are exported; _SPNames maps
                    ' the name to the key into _SPValues.
                    If _SPNames.ContainsKey(DR("Name")) Then
                        ' The Stored Procedure is configured in the installer
                        SB = New StringBuilder
                        SP = CType(_SPValues.Item(_SPNames(DR("Name"))), StoredProcedure)

                        SB.Append(SP.Text & vbCr & vbCr)
                        SB.Append(vbCr)

                        If Not Directory.Exists(_InstallDirectory & "SP") Then Directory.CreateDirectory(_InstallDirectory & "SP")
                        SW = File.CreateText(_InstallDirectory & "SP\" & DR("Name") & ".PRC")
                        SW.Write(SB.ToString)
                        SW.Close()
                    Else
                        ' A configured procedure that was not loaded is reported and skipped; the
                        ' export still returns True.
                        SendMsgInfo(Me, New QuickPackEventArgs("Stored Procedure not found on database but specified"))
                    End If
                Next
            End If
            ' True even when no rows were configured; an exception returns the default False.
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SendMsgError(Me, New QuickPackEventArgs(ex))
        End Try
    End Function

    ''' <summary>
    ''' Sync stored procedures for a given table in the database with the
    ''' stored procedures on the file system.
    ''' </summary>
    ''' <param name="ConfigTableID">ID of the table to sync stored procedures.</param>
    ''' <param name="ForceLoad">Boolean value indicating wheather stored procedures
    ''' on the file system should be loaded at the initialization of this function.</param>
    ''' <returns>Boolean value indicating if the syncronization was successful.</returns>
    Public Function SyncSP(ByVal ConfigTableID As Integer, _
                           Optional ByVal ForceLoad As Boolean = True) As Boolean
        Dim ConfigID As Integer
        Dim DR As SqlDataReader
        Dim Table As String
        Dim ViewSPLinkID As DataView
        Dim DS As DataSet
        Dim Index As Integer
        Dim TextInDB As String
        Dim Major As Integer
        Dim Minor As Integer
        Dim CompareTo As String
        Dim Count As Integer

        If _ConnectionString.Length = 0 Then
            SendMsgError(Me, New QuickPackEventArgs("Connection String is blank"))
            Return False
        End If

        ' The table row supplies both the ConfigID for new records and the name matched against
        ' each procedure's tables; a missing row ends with False.
        DR = objConfig.GetSingleConfigTables(ConfigTableID)
        If DR.Read() Then
            ConfigID = CType(DR.Item("ConfigID"), Integer)
            Table = CType(DR.Item("Name"), String)
        Else
            SendMsgError(Me, New QuickPackEventArgs("Table not found"))
            DR.Close()
            Return False
        End If
        DR.Close()

        ' Load SPs on file system
        If ForceLoad Then
            ' With ForceLoad False the collections must already be loaded, which is how
            ' SyncSPByTables calls this.
            If Not LoadSPs(ConfigID, False, False) Then
                SendMsgError(Me, New QuickPackEventArgs("Failed to load stored procedures from database"))
                Return False
            End If
        End If

        Try
            'Load SPDataSet
            DS = objConfig.GetConfigSPLinkSPDS(ConfigTableID)

            ' Nothing here marks that the table has no link rows at all, handled by the Else
            ' branch further down.
            If DS.Tables(0) IsNot Nothing AndAlso DS.Tables(0).Rows.Count > 0 Then
                'We have rows 
                ViewSPLinkID = New DataView(DS.Tables(0))
            Else
                ViewSPLinkID = Nothing
            End If

            Index = 0
            For Each Key As String In _SPNames.Keys
                For Each FileKey As String In CType(_SPValues.Item(_SPNames(Key)), StoredProcedure).Table.Keys
                    CompareTo = FileKey
                    ' The match ignores case, e.g. a procedure key "orders" matches table
                    ' "Orders".
                    If Table.ToUpper = CompareTo.ToUpper Then
                        'Set Values from FileModel
                        Major = CType(_SPValues.Item(_SPNames(Key)), StoredProcedure).Major
                        Minor = CType(_SPValues.Item(_SPNames(Key)), StoredProcedure).Minor

                        If ViewSPLinkID IsNot Nothing Then
                            ' The filter keeps only this procedure's link rows for the table; it
                            ' is cleared again after use.
                            ViewSPLinkID.RowFilter = "Name='" & Key & "'"
                            Count = ViewSPLinkID.Count
                            ' No link yet: ChangeMinor is set, the procedure is added to the
                            ' configuration with its compressed text if it has no ID, then linked.
                            ' Storing the new ID back means a procedure referencing several tables
                            ' is added only once.
                            If Count = 0 Then
                                ChangeMinor = True
                                'SP Found in FileModel NOT in DB and NOT linked to {Key+CT}
                                If CType(_SPValues.Item(_SPNames(Key)), StoredProcedure).ID = 0 Then
                                    CType(_SPValues.Item(_SPNames(Key)), StoredProcedure).ID = objConfig.AddConfigSP(ConfigID, Key, Key, ParseType(Key), Major, Minor, "", CompressZLibText(CType(_SPValues.Item(_SPNames(Key)), StoredProcedure).Text, CompressionMethod.Deflated64, CompressionLevel.Highest))
                                End If
                                objConfig.AddConfigSPLink(ConfigTableID, CType(_SPValues.Item(_SPNames(Key)), StoredProcedure).ID, 0, 1)
                            Else
                                'SP Exists {Key} and multiple records exist?
                                TextInDB = DecompressZLibText(CDBNull(ViewSPLinkID(0).Item("spBody"), DBDataTypes.DBString))
                                If CType(_SPValues.Item(_SPNames(Key)), StoredProcedure).Text <> TextInDB Then
                                    ' A changed text raises ChangeMajor and stores the new body
                                    ' with Major + 1, e.g. a loaded Major of 2 is saved as 3.
                                    ChangeMajor = True
                                    objConfig.UpdateConfigSP(ViewSPLinkID(0).Item("ConfigSPID"), ConfigID, ViewSPLinkID(0).Item("Title"), Key, ViewSPLinkID(0).Item("spType"), Major + 1, Minor, ViewSPLinkID(0).Item("Description"), CompressZLibText(CType(_SPValues.Item(_SPNames(Key)), StoredProcedure).Text, CompressionMethod.Deflated64, CompressionLevel.Highest))
                                End If
                                ' The link is refreshed keeping its existing Force value.
                                objConfig.UpdateConfigSPLink(ViewSPLinkID(0).Item("IDConfigSPLink"), ConfigTableID, ViewSPLinkID(0).Item("ConfigSPID"), ViewSPLinkID(0).Item("Force"), 1)

                                'Check for mutliple records and delete if found
                                If ViewSPLinkID.Count > 1 Then
                                    ' Rows after the first are deleted so each procedure ends with
                                    ' one link per table.
                                    For l As Integer = 1 To ViewSPLinkID.Count - 1
                                        objConfig.DeleteConfigSPLink(ViewSPLinkID(l).Item("IDConfigSPLink"))
                                    Next
                                End If
                            End If
                            ' Clearing the filter lets the next procedure's filter start from all
                            ' rows.
                            ViewSPLinkID.RowFilter = ""
                        Else ' SPLink Table is EMPTY
                            'SP Found in FileModel NOT in DBMaster but not Linked
                            ChangeMinor = True
                            ' As when no link exists yet: a procedure without an ID is added
                            ' to the config first, then it is linked to this table.
                            If CType(_SPValues.Item(_SPNames(Key)), StoredProcedure).ID = 0 Then
                                ' Same steps as when no link exists: a procedure without an ID is
                                ' added to the configuration first, then linked to this table.
                                CType(_SPValues.Item(_SPNames(Key)), StoredProcedure).ID = objConfig.AddConfigSP(ConfigID, Key, Key, ParseType(Key), Major, Minor, "", CompressZLibText(CType(_SPValues.Item(_SPNames(Key)), StoredProcedure).Text, CompressionMethod.Deflated64, CompressionLevel.Highest))
                            End If
                            objConfig.AddConfigSPLink(ConfigTableID, CType(_SPValues.Item(_SPNames(Key)), StoredProcedure).ID, 0, 1)
                        End If
                    ElseIf FileKey.Length <> 0 Then
                        'Do Nothing
                    End If
                Next
                ' Progress advances once per loaded procedure, whether or not it referenced this
                ' table.
                SendProgress(Index, "Syncing stored procedures for " & Table, _SPNames.Keys.Count - 1, False)
                Index += 1
            Next
            DS = Nothing
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SendMsgError(Me, New QuickPackEventArgs(ex))
        End Try
    End Function

    ''' <summary>
    ''' Sync stored procedures for a configured database with the file system
    ''' </summary>
    ''' <param name="aConfigID">The ID of the database to sync stored procedures on.</param>
    ''' <param name="ForceLoad">Boolean value indicating wheather all stored procedures on the
    ''' file system should be loaded at the initialization of this function.</param>
    ''' <returns>Boolean value indicating if the syncronization was successfull.</returns>
    Public Function SyncSPByTables(ByVal aConfigID As Integer, _
                               Optional ByVal ForceLoad As Boolean = True) As Boolean
        If _ConnectionString.Length = 0 Then
            SendMsgError(Me, New QuickPackEventArgs("Connection String is blank"))
            Return False
        End If

        If aConfigID > 0 Then _ConfigID = aConfigID

        ' Load SPs on file system
        If ForceLoad Then
            ' Loading once here and passing False to SyncSP below avoids reloading for every
            ' table.
            If Not LoadSPs(_ConfigID, False, False) Then
                SendMsgError(Me, New QuickPackEventArgs("Failed to load stored procedures from database"))
                Return False
            End If
        End If

        SetConnection()

        Dim DR As SqlDataReader
        DR = objConfig.GetConfigTablesSR(_ConfigID)
        If DR.HasRows Then
            While DR.Read()
                ' The first table that fails to sync stops the loop and the whole call returns
                ' False.
                If Not SyncSP(CInt(DR("IDConfigTables")), False) Then
                    DR.Close()
                    Return False
                End If
            End While
        End If
        DR.Close()
        Return True
    End Function


#End Region


#Region " Loading SPs "

    ''' <summary>
    ''' Loads a ConfigDB database stored procedure text from ConfigDB
    ''' </summary>
    Public Function LoadASP(ByVal SPName As String, ByRef aText As StoredProcedure, Optional ByVal aConnectionstring As String = "") As Boolean
        Dim SQL As String
        Dim DR As SqlDataReader
        Dim Text As Boolean

        'Assign passed Connectionstring if available.
        If aConnectionstring.Length <> 0 Then
            ' A supplied connection string replaces the stored one, so it also applies to later
            ' calls.
            _ConnectionString = aConnectionstring
        End If

        If _ConnectionString.Length = 0 Then
            SendMsgError(Me, New QuickPackEventArgs("Connection String is blank"))
            Return False
        End If

        Try
            SetConnection()

            ' syscomments holds a long procedure body over several rows; ordering by number and
            ' colid keeps the pieces in sequence for concatenation. The name is compared
            ' uppercased while SPName is not, so a match needs SPName in upper case.
            SQL = "SELECT UPPER(sysobjects.name) AS SPName, syscomments.text, sysobjects.id FROM sysobjects INNER JOIN syscomments ON sysobjects.id = syscomments.id WHERE (UPPER(sysobjects.name) = '" & Replace(SPName, "'", "''") & "') AND (sysobjects.type = 'P') AND (sysobjects.category = 0) ORDER BY syscomments.number, syscomments.colid;"
            DR = objConfig.GetSQLPassThroughSR(SQL, Nothing)

            If DR.HasRows Then
                'Process query if results are returned
                While DR.Read
                    ' The first row builds a new StoredProcedure with Major 1, Minor 0 and ID 0;
                    ' later rows append their text. Because aText is ByRef the caller receives the
                    ' new object.
                    If Text = True Then
                        'Append text if SPName is the same
                        aText.Text = aText.Text & DR("text")
                    Else
                        aText = New StoredProcedure(DR("SPName"))
                        ' The constructor receives the uppercased catalog name, but Name is then
                        ' set to SPName exactly as passed.
                        aText.Name = SPName
                        aText.Major = 1
                        aText.Minor = 0
                        aText.ID = 0
                        aText.Text = DR("text")
                    End If
                    Text = True
                End While
                If aText IsNot Nothing Then
                    If aText.Scan Then
                        'No Process Required
                    End If
                End If
            End If
            DR.Close()
            ' True is returned even when no procedure matched; aText is then left as the caller
            ' passed it.
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SendMsgError(Me, New QuickPackEventArgs(ex))
        End Try
    End Function
#End Region


End Class
