Imports Ralnorix.StateCoder
Imports beldaVan.Pipeline
Imports System.IO
Imports System.Data.SqlClient
Imports beldaVan.Data
Imports System.Data
Imports System.Xml
Imports Xheo.Licensing
Imports System.ComponentModel
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Pack
    ''' <summary>
    ''' The attribute ties this class to ExtendedLicenseProvider, which LicenseManager.IsValid
    ''' consults when the constructor validates the type.
    ''' </summary>
    <LicenseProvider(GetType(ExtendedLicenseProvider))> _
    Public Class PackLibrary
        Inherits BaseClass

        ''' <summary>
        ''' Holds the license that LicenseManager.IsValid hands back through its ByRef argument; it
        ''' stays Nothing until validation supplies one, and Dispose releases it.
        ''' </summary>
        Private _license As License = Nothing
        ''' <summary>
        ''' Converts the stored License to ExtendedLicense on read, so it yields Nothing before a
        ''' license has been obtained.
        ''' </summary>
        Public ReadOnly Property LicenseInfo() As ExtendedLicense
            Get
                Return _license
            End Get
        End Property
        ''' <summary>
        ''' Validates the license for this instance and writes the licensed user to debug output on
        ''' success. An invalid license throws inside the Try, and the empty Catch absorbs it, so
        ''' construction completes and _license may remain Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Try
                If Not LicenseManager.IsValid(GetType(PackLibrary), Me, _license) Then
                    Throw New Exception("License error")
                Else
                    Debug.Write(LicenseInfo.AbsoluteUser)
                End If
            Catch exp As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Releases the license only when disposing is True, then clears the field so a repeated
        ''' call does nothing further.
        ''' </summary>
        Protected Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If _license IsNot Nothing Then
                    _license.Dispose()
                    _license = Nothing
                End If
            End If
        End Sub


        Private _IgnoreNullIfDefault As Boolean
        Public Property IgnoreNullIfDefault() As Boolean
            Get
                Return _IgnoreNullIfDefault
            End Get
            Set(ByVal value As Boolean)
                _IgnoreNullIfDefault = value
            End Set
        End Property

        ''' <summary>
        ''' Builds the pack archive at _PortalPack from the given file paths, replacing any existing
        ''' file, and returns True only when every file was copied and the update was closed without
        ''' an exception. Each entry goes into an archive folder derived from its path relative to
        ''' the install directory plus PackGUID, and progress is sent once per file.
        ''' </summary>
        Public Function ZipContents(ByVal arrFiles() As String) As Boolean
            Dim f As Integer
            Dim completed As Boolean


            ' A Nothing password is normalised to an empty string before it becomes the archive's
            ' default encryption password.
            If _Password Is Nothing Then _Password = ""

            Dim zipFolder As Xceed.Zip.ZippedFolder
            Dim thisfile As String
            Dim packFile As Xceed.Zip.ZipArchive
            Dim packName As Xceed.FileSystem.DiskFile

            Try
                ' Any existing file at the target path is deleted and a fresh one created, so the
                ' archive starts empty instead of adding to an older pack.
                packName = New Xceed.FileSystem.DiskFile(_PortalPack)

                If packName.Exists Then
                    packName.Delete()
                End If
                packName.Create()

                packFile = New Xceed.Zip.ZipArchive(packName)
            Catch exp As Exception
                ' A failure while preparing the target file is published and raised as an error
                ' event, and the method returns False before any packing progress is sent.
                ExceptionManager.Publish(exp)
                SendMsgError(Me, New PortalPackEventArgs(exp))
                Return False
            End Try

            ' Progress is reset to 0 of 1 before the loop so listeners start from an empty bar.
            SendProgress(0, "Packing files...", 1, False)
            Try
                ' All additions are grouped between BeginUpdate and EndUpdate; the inner Finally
                ' makes EndUpdate run whether the loop completes or a file fails.
                packFile.BeginUpdate()
                ' These defaults apply to every file copied in during this update: the normalised
                ' password, the highest compression level and the Deflate64 method.
                packFile.DefaultEncryptionPassword = _Password
                packFile.DefaultCompressionLevel = Xceed.Compression.CompressionLevel.Highest
                packFile.DefaultCompressionMethod = Xceed.Compression.CompressionMethod.Deflated64
                Try
                    For Each thisfile In arrFiles
                        ' f counts the files handled so far and is the per-file progress value.
                        f += 1

                        Dim sourceFile As New Xceed.FileSystem.DiskFile(thisfile)
                        Dim sourceFolder As String
                        sourceFolder = Path.GetDirectoryName(thisfile)
                        ' Input paths must start with the install directory followed by PackGUID.
                        ' Example: install directory "C:\Inst\" (8 chars), PackGUID "abc" (3),
                        ' file "C:\Inst\abc\images\a.gif" gives directory "C:\Inst\abc\images" (18
                        ' chars). Since 18 > 8, the substring from index 11 with length 7 yields
                        ' "\images". A shorter directory that is still longer than the install
                        ' directory makes Substring throw, which the inner Catch turns into False.
                        If sourceFolder.Length > _InstallDirectory.Length Then
                            sourceFolder = sourceFolder.Substring(_InstallDirectory.Length + PackGUID.Length, sourceFolder.Length - (_InstallDirectory.Length + PackGUID.Length))
                        Else
                            ' A directory no longer than the install directory places the file at
                            ' the archive root.
                            sourceFolder = "\"
                        End If
                        ' A file sitting directly in the PackGUID folder leaves an empty
                        ' remainder. For example, "C:\Inst\abc" yields Substring(11, 0), and that
                        ' case also maps to the root.
                        If sourceFolder = String.Empty Then
                            sourceFolder = "\"
                        End If

                        Debug.WriteLine("File attribute: " & sourceFile.Attributes.ToString)
                        ' Changes the source file's attributes on disk, not only the archive
                        ' entry.
                        sourceFile.Attributes = FileAttributes.Normal
                        ' GetFolder gives the archive folder for the computed relative path. The
                        ' False argument to CopyTo asks it not to replace an entry of the same
                        ' name already there.
                        zipFolder = packFile.GetFolder(sourceFolder)
                        sourceFile.CopyTo(zipFolder, False)

                        SendProgress(f, "Packing files...", arrFiles.Length, False)
                    Next
                Catch exp As Exception
                    ' Any per-file failure is published and reported, and the method returns
                    ' False. Before it leaves, the Finally still sends the clean-up progress and
                    ' ends the update.
                    ExceptionManager.Publish(exp)
                    SendMsgError(Me, New PortalPackEventArgs(exp))
                    Return False
                Finally
                    ' finish progress bar
                    SendProgress(0, "Cleaning up workspace...", 1, False)
                    ' Runs on both the success and failure paths, so the batched changes are
                    ' always closed out before leaving.
                    packFile.EndUpdate()
                End Try
                ' Reached only when the loop and EndUpdate both finished without an exception.
                completed = True
            Catch exp As Exception
                ' Exceptions from BeginUpdate, the default settings or EndUpdate land here.
                ' Err.Clear is called and completed stays False.
                ExceptionManager.Publish(exp)
                SendMsgError(Me, New PortalPackEventArgs(exp))
                Err.Clear()
            Finally
                packFile = Nothing
                packName = Nothing
                zipFolder = Nothing
                packFile = Nothing

            End Try


            ' Assigning to the function name sets the return value, which is still False on the
            ' outer-catch path.
            ZipContents = completed

        End Function

        ''' <summary>
        ''' Appends to each table's XML file in the pack folder those rows listed in _TableHash that
        ''' the file does not yet hold. _TableHash maps a table key to a Hashtable whose keys are
        ''' row IDs. The configuration row for each key supplies the table name and primary key
        ''' field. Tables with Clone -1 or -2, or with no configuration row, are skipped. Any
        ''' exception stops all remaining tables, is reported, and makes the result False.
        ''' </summary>
        Public Function SupportTables() As Boolean
            Dim h As Integer
            Dim g As Integer
            Dim i As Integer
            Dim objXmlElement As XmlElement
            Dim exist As XmlNodeList

            Dim tableName As String

            Dim config As SqlDataReader
            Dim keyField As String

            Dim currentName As String
            Dim supportXmlDoc As XmlDocument
            Dim XmlRecord As XmlElement

            Dim TableItem As Collections.Hashtable

            Dim RowID As Integer
            Dim RowView As DataRowView
            Dim fieldDS As DataSet
            Dim ItemDataView As DataView
            Dim tblDS As DataSet

            Dim success As Boolean = True

            h = 0
            g = 0
            i = 0
            RowID = 0

            Try
                ' Called before any configuration or data query below runs.
                SetConnection(False)

                ' g is the table key; the Integer loop variable requires each key of _TableHash to
                ' convert to Integer.
                For Each g In _TableHash.Keys
                    currentName = ""
                    keyField = ""
                    ' Only the keys of this inner Hashtable are read; they are the row IDs
                    ' collected for the table.
                    TableItem = CType(_TableHash.Item(g), Collections.Hashtable)
                    ' The reader is closed on every branch (excluded by Clone, no row, or kept)
                    ' before the loop moves on, so no reader stays open into the next table.
                    config = objConfig.GetSingleConfigTables(g)
                    If config IsNot Nothing AndAlso config.Read() Then
                        Select Case config.Item("Clone")
                            Case -1, -2
                                If config IsNot Nothing Then
                                    config.Close()
                                End If
                                Continue For
                            Case Else
                                currentName = CType(config.Item("Name"), String)
                                keyField = CType(config.Item("primaryField"), String)
                        End Select
                    Else
                        If config IsNot Nothing Then
                            config.Close()
                        End If
                        Continue For
                    End If

                    If config IsNot Nothing Then
                        config.Close()
                    End If

                    ' If ExportTables or an earlier run already wrote this table's file, it is
                    ' loaded and extended. Otherwise a new document with a Table root named after
                    ' the table is built.
                    supportXmlDoc = New XmlDocument()

                    If System.IO.File.Exists(_InstallDirectory & PackGUID & "\" & currentName & ".xml") Then
                        supportXmlDoc.Load(_InstallDirectory & PackGUID & "\" & currentName & ".xml")
                        objXmlElement = DirectCast(supportXmlDoc.SelectSingleNode("Table"), XmlElement)
                    Else
                        objXmlElement = supportXmlDoc.CreateElement("Table")
                        objXmlElement.SetAttribute("name", currentName)
                        supportXmlDoc.AppendChild(objXmlElement)
                    End If
                    ' h counts only the records added for the current table. It drives both the
                    ' progress value and whether the file is saved.
                    h = 0
                    For Each RowID In TableItem.Keys
                        ' Looks for an existing Record whose attribute, named by the lowercased
                        ' key field, equals the row ID. For keyField "TabID" and row 42 the query
                        ' is Record[@tabid=42]. Both export paths write attribute names in lower
                        ' case, so records from either path match.
                        XmlRecord = CType(objXmlElement.SelectSingleNode("Record[@" & keyField.ToLower & "=" & CStr(RowID) & "]"), XmlElement)
                        If XmlRecord Is Nothing Then
                            h += 1

                            XmlRecord = supportXmlDoc.CreateElement("Record")
                            'Support Modules Objects and ModuleDef objects.
                            Select Case g
                                Case _ModulesKeyID
                                    tblDS = objConfig.GetSQLPassThroughDS("SELECT Modules.*, ModuleDef.mdGUID FROM Modules INNER JOIN ModuleDef ON Modules.ModuleDefID = ModuleDef.IDModuleDef WHERE IDModules=" & RowID, Nothing)
                                Case Else
                                    tblDS = objConfig.GetSQLPassThroughDS("SELECT * FROM " & currentName & " WHERE " & keyField & "=" & RowID, Nothing)
                            End Select

                            ' Each row of fieldDS names one column and gives its fdType, which is
                            ' read as a SqlDbType to choose how the value is written.
                            fieldDS = objConfig.GetConfigFieldsDS(g)
                            ItemDataView = New DataView(fieldDS.Tables(0))

                            ' If the row no longer exists, the Record is still appended with no
                            ' attributes and still counted in h.
                            If tblDS.Tables(0).Rows.Count > 0 Then
                                For Each RowView In ItemDataView
                                    ' Binary, Image and VarBinary hit the empty Case and fall
                                    ' through to the ByteText line after the Select. Every other
                                    ' type is written as text when not DBNull, and Continue For
                                    ' then skips the ByteText line.
                                    Select Case CType(RowView.Item("fdType"), SqlDbType)
                                        Case SqlDbType.Binary, SqlDbType.Image, SqlDbType.VarBinary
                                        Case Else
                                            If Not IsDBNull(tblDS.Tables(0).Rows(0).Item(RowView.Item("name"))) Then XmlRecord.SetAttribute(CStr(RowView.Item("name")).ToLower, CStr(tblDS.Tables(0).Rows(0).Item(RowView.Item("name"))))
                                            Continue For
                                    End Select
                                    ' Only binary-typed columns reach this line, and their value
                                    ' is passed to ByteText whether or not it is DBNull.
                                    XmlRecord.SetAttribute(CStr(RowView.Item("name")).ToLower, ByteText(tblDS.Tables(0).Rows(0).Item(RowView.Item("name"))))
                                Next

                                ' Module records also get an mdguid attribute taken from the
                                ' joined ModuleDef column.
                                If g = _ModulesKeyID Then
                                    XmlRecord.SetAttribute("mdguid", CStr(tblDS.Tables(0).Rows(0)("mdguid")))
                                End If

                            End If

                            objXmlElement.AppendChild(XmlRecord)
                            ' The value sent is the number of new records, so it can finish below
                            ' TableItem.Count when some rows were already present.
                            SendProgress(h, "Supporting " & currentName & " table...", TableItem.Count, False)
                        End If
                    Next
                    ' The file is written only when this table gained at least one record, leaving
                    ' untouched files as they were.
                    If h > 0 Then
                        supportXmlDoc.Save(_InstallDirectory & PackGUID & "\" & currentName & ".xml")
                    End If
                Next
            Catch exp As Exception
                ' Tables saved before the failure keep their files on disk.
                success = False
                SendMsgError(Me, New PortalPackEventArgs(exp))
                ExceptionManager.Publish(exp)
            End Try

            Return success

        End Function


        ''' <summary>
        ''' Writes one XML file per configured table into the PackGUID folder of the install
        ''' directory. Each file holds every row of its table, or only the PortalID -1 and
        ''' current-portal rows for tables with a PortalID field. SupportTables then adds referenced
        ''' rows. The result is False for a blank connection string, any exception, or a failed
        ''' SupportTables.
        ''' </summary>
        Public Function ExportTables() As Boolean
            Dim item As ConfigItem
            Dim i As Integer

            Dim hasportalid As Boolean
            Dim tblElement As XmlElement

            Dim supportXmlDoc As XmlDocument
            Dim objXmlElement As XmlElement
            Dim XmlRecord As XmlElement

            Dim RowView As DataRowView
            Dim fieldDS As DataSet
            Dim ItemDataView As DataView

            Dim tblRowView As DataRowView
            Dim tblDS As DataSet
            Dim tblItemDataView As DataView

            Dim tblName As XmlNodeList
            Dim success As Boolean = True

            i = 0
            ' A blank connection string is rejected before any connection is set up or any file
            ' written.
            If _ConnectionString.Length = 0 Then
                SendMsgError(Me, New PortalPackEventArgs("Connection String is blank"))
                Return False
            End If


            Try
                SetConnection(False)
                ' Loop through 'table' tables
                For Each item In _PackInfo
                    ' Only pack items flagged ProcessConfig whose Tables list is not Nothing
                    ' contribute tables.
                    If item.ProcessConfig Then
                        If item.Tables IsNot Nothing Then
                            For Each tblElement In item.Tables
                                i = 0
                                hasportalid = False


                                ' A table counts as portal-scoped when its definition has a Field
                                ' child named PortalID. With _PortalID 3 the filter becomes
                                ' PortalID = -1 OR PortalID = 3.
                                If tblElement.SelectSingleNode("Field[@name='PortalID']") IsNot Nothing Then
                                    hasportalid = True
                                End If

                                If hasportalid Then
                                    tblDS = objConfig.GetSQLPassThroughDS("SELECT * FROM " & tblElement.GetAttribute("name") & " WHERE PortalID = -1 OR PortalID = " & _PortalID, Nothing)
                                Else
                                    tblDS = objConfig.GetSQLPassThroughDS("SELECT * FROM " & tblElement.GetAttribute("name"), Nothing)
                                End If

                                ' The document is built from scratch each time, unlike in
                                ' SupportTables, so the Save below overwrites any earlier file for
                                ' this table.
                                supportXmlDoc = New XmlDocument()
                                objXmlElement = supportXmlDoc.CreateElement("Table")
                                objXmlElement.SetAttribute("name", tblElement.GetAttribute("name"))
                                supportXmlDoc.AppendChild(objXmlElement)

                                tblItemDataView = New DataView(tblDS.Tables(0))

                                ' Field definitions are looked up by table name here, whereas
                                ' SupportTables looks them up by table key.
                                fieldDS = objConfig.GetConfigFieldsByTableNameDS(tblElement.GetAttribute("name"))
                                ItemDataView = New DataView(fieldDS.Tables(0))

                                For Each tblRowView In tblItemDataView
                                    i += 1

                                    XmlRecord = supportXmlDoc.CreateElement("Record")
                                    For Each RowView In ItemDataView
                                        ' Same rule as in SupportTables: binary types fall through
                                        ' to the ByteText line, and other types are written as
                                        ' text when not DBNull and then skip it.
                                        Select Case CType(RowView.Item("fdType"), SqlDbType)
                                            Case SqlDbType.Binary, SqlDbType.Image, SqlDbType.VarBinary
                                            Case Else
                                                If Not IsDBNull(tblRowView.Item(RowView.Item("name"))) Then XmlRecord.SetAttribute(CStr(RowView.Item("name")).ToLower, CStr(tblRowView.Item(RowView.Item("name"))))
                                                Continue For
                                        End Select
                                        XmlRecord.SetAttribute(CStr(RowView.Item("name")).ToLower, ByteText(tblRowView.Item(RowView.Item("name"))))
                                    Next

                                    objXmlElement.AppendChild(XmlRecord)
                                    SendProgress(i, "Exporting " & tblElement.GetAttribute("name") & " table...", tblItemDataView.Count, False)

                                Next
                                ' Saved even when the query returned no rows, which gives a Table
                                ' element with no Record children.
                                supportXmlDoc.Save(_InstallDirectory & PackGUID & "\" & tblElement.GetAttribute("name") & ".xml")
                            Next
                        End If
                    End If
                Next

                ' Runs after every export so SupportTables can load these files and add only the
                ' rows missing from them. Its failure is sent as an info message rather than an
                ' error, but still makes the result False.
                If Not SupportTables() Then
                    SendMsgInfo(Me, New PortalPackEventArgs("Support tables failed"))
                    success = False
                End If
            Catch exp As Exception
                ' Files already written for earlier tables stay on disk, and SupportTables is not
                ' reached.
                success = False
                SendMsgError(Me, New PortalPackEventArgs(exp))
                ExceptionManager.Publish(exp)
            End Try
            Return success
        End Function

    End Class

    ''' <summary>
    ''' Lists by full name the states this machine may enter. The states below hand control on by
    ''' passing a class name to NextState.
    ''' </summary>
    <ContainsState("beldaVan.PortalPacks.Pack.ExportTables"), _
     ContainsState("beldaVan.PortalPacks.Pack.ZipContents"), _
     ContainsState("beldaVan.PortalPacks.Pack.ScanFiles"), _
     ContainsState("beldaVan.PortalPacks.Pack.DeleteDirectory"), _
     ContainsState("beldaVan.PortalPacks.Pack.EndPack"), _
     ContainsState("beldaVan.PortalPacks.Pack.StartPack"), _
     ContainsState("beldaVan.PortalPacks.Pack.CreateConfiguration")> _
    Public Class PackStateMachine
        Inherits StateMachine
        ''' <summary>
        ''' Once a state sets this after a failure, each later state shown here reports a skip
        ''' instead of doing its work. Each still advances to its successor.
        ''' </summary>
        Friend SkipStates As Boolean

        ''' <summary>
        ''' Relays the library's progress. Cancel is ByRef, so a listener can set it and the change
        ''' flows back to the caller.
        ''' </summary>
        Public Delegate Sub ProgressEventEventHandler(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
        Public Event ProgressEvent As ProgressEventEventHandler

        ''' <summary>
        ''' IsAnError separates library errors (True) from info messages and status titles (False).
        ''' </summary>
        Public Delegate Sub PackEventEventHandler(ByVal IsAnError As Boolean, ByVal e As PortalPackEventArgs)
        Public Event PackEvent As PackEventEventHandler

        Public Delegate Sub StartPackEventHandler()
        Public Event StartPack As StartPackEventHandler

        Public Delegate Sub DBProgressEventEventHandler(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
        Public Event DBProgressEvent As DBProgressEventEventHandler


        ''' <summary>
        ''' index is the step number, and OverrideTitle is the text shown for it; the states below
        ''' use steps 1 to 3.
        ''' </summary>
        Public Delegate Sub SetStatusStepEventHandler(ByVal index As Integer, ByVal OverrideTitle As String)
        Public Event SetStatusStep As SetStatusStepEventHandler

        Public Delegate Sub EndPackEventHandler(ByVal Success As Boolean)
        Public Event EndPack As EndPackEventHandler

        ''' <summary>
        ''' Assigning the WithEvents Configuration field attaches the Handles methods below to the
        ''' new library instance.
        ''' </summary>
        Public Sub New()

            ActiveMessageSource = New AlwaysTrueMessageSource
            Configuration = New PackLibrary
        End Sub

        ''' <summary>
        ''' Raises SetStatusStep every time, and also a non-error PackEvent with the title when the
        ''' title is not empty; a non-zero Length converts to True.
        ''' </summary>
        Public Sub SendStatusStep(ByVal index As Integer, ByVal OverrideTitle As String)
            RaiseEvent SetStatusStep(index, OverrideTitle)
            If OverrideTitle.Length Then
                RaiseEvent PackEvent(False, New PortalPackEventArgs(OverrideTitle))
            End If
        End Sub
        Public Sub SendStartPack()
            RaiseEvent StartPack()
        End Sub
        ''' <summary>
        ''' With no argument the end event reports failure.
        ''' </summary>
        Public Sub SendEndPack(Optional ByVal Success As Boolean = False)
            RaiseEvent EndPack(Success)
        End Sub


        ''' <summary>
        ''' Turns the library's error messages into PackEvent with IsAnError True, so listeners need
        ''' only one event for both kinds.
        ''' </summary>
        Private Sub Configuration_msgError(ByVal sender As Object, ByVal e As PortalPackEventArgs) Handles Configuration.msgError
            RaiseEvent PackEvent(True, e)
        End Sub
        Private Sub Configuration_msgInfo(ByVal sender As Object, ByVal e As PortalPackEventArgs) Handles Configuration.msgInfo
            RaiseEvent PackEvent(False, e)
        End Sub

        ''' <summary>
        ''' Cancel is passed ByRef through both events, so a listener's choice reaches whatever
        ''' raised the library's ProgressEvent.
        ''' </summary>
        Private Sub Configuration_ProgressEvent(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles Configuration.ProgressEvent
            RaiseEvent ProgressEvent(Record, aMessage, Total, Cancel)
        End Sub
        Public WithEvents Configuration As PackLibrary


    End Class
    ''' <summary>
    ''' Entry state: any message raises StartPack and moves to CreateConfiguration, whatever the
    ''' message holds.
    ''' </summary>
    <InitialState()> Friend Class StartPack
        Inherits State

        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Narrows the base Machine to PackStateMachine so the state can reach Configuration,
        ''' SkipStates and the Send methods. The DirectCast throws if the state runs under another
        ''' machine type.
        ''' </summary>
        Protected Shadows ReadOnly Property Machine() As PackStateMachine
            Get
                Return DirectCast(MyBase.Machine, PackStateMachine)
            End Get
        End Property


        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
            Machine.SendStartPack()
            NextState("CreateConfiguration")
        End Sub
    End Class

    Friend Class CreateConfiguration
        Inherits State
        Public Sub New()
            MyBase.New()
        End Sub
        Protected Shadows ReadOnly Property Machine() As PackStateMachine
            Get
                Return DirectCast(MyBase.Machine, PackStateMachine)
            End Get
        End Property

        ''' <summary>
        ''' Step 1 runs the configuration extraction unless SkipStates is already set. A failure
        ''' sets SkipStates so later steps skip, and the state moves to ExportTables on every path.
        ''' </summary>
        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
            If Machine.SkipStates = False Then
                Machine.SendStatusStep(1, "Extracting configuration")
                If Not Machine.Configuration.CreateConfiguration() Then
                    Machine.SendStatusStep(1, "Configuration failed to extract")
                    Machine.SkipStates = True
                Else
                    Machine.SendStatusStep(1, "Completed configuration extraction")
                End If
            Else
                Machine.SendStatusStep(1, "Skipping configuration extraction")
            End If
            NextState("ExportTables")
        End Sub
    End Class
    Friend Class ExportTables
        Inherits State
        Public Sub New()
            MyBase.New()
        End Sub
        Protected Shadows ReadOnly Property Machine() As PackStateMachine
            Get
                Return DirectCast(MyBase.Machine, PackStateMachine)
            End Get
        End Property

        ''' <summary>
        ''' Step 2 runs ExportTables, which also runs SupportTables. A False result sets SkipStates,
        ''' and the state moves to ScanFiles on every path.
        ''' </summary>
        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
            If Machine.SkipStates = False Then
                Machine.SendStatusStep(2, "Extracting tables")
                If Not Machine.Configuration.ExportTables() Then
                    Machine.SendStatusStep(2, "Export tables failed to extract")
                    Machine.SkipStates = True
                Else
                    Machine.SendStatusStep(2, "Completed table extraction.")
                End If
            Else
                Machine.SendStatusStep(2, "Skipping table extraction.")
            End If


            NextState("ScanFiles")
        End Sub
    End Class

    Friend Class ScanFiles
        Inherits State
        Public Sub New()
            MyBase.New()
        End Sub
        Protected Shadows ReadOnly Property Machine() As PackStateMachine
            Get
                Return DirectCast(MyBase.Machine, PackStateMachine)
            End Get
        End Property

        ''' <summary>
        ''' With IncludeFiles set, files are scanned from the web directory, copied into the install
        ''' directory, and then the install folder for PackGUID is rescanned. The final list
        ''' therefore refers to copies under the prefix that ZipContents strips from its input
        ''' paths. Without IncludeFiles, only the install folder is scanned.
        ''' </summary>
        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
            If Machine.SkipStates = False Then
                Machine.SendStatusStep(3, "Scanning files.")
                If Machine.Configuration.IncludeFiles Then
                    Machine.SendStatusStep(3, "Scanning files in web directory.")

                    If Not Machine.Configuration.ScanFiles("", True) Then
                        Machine.SendStatusStep(3, "Failed to scan files")
                        Machine.SkipStates = True
                    Else
                        Machine.SendStatusStep(3, "Copying files to install directory")
                        If Not Machine.Configuration.CopyFiles2Install(True) Then
                            Machine.SendStatusStep(3, "Failed to copy files")
                            Machine.SkipStates = True
                        Else
                            ' Drops the paths gathered by the web-directory scan before the
                            ' install folder is rescanned.
                            Machine.Configuration.PackFiles.Clear()
                            Machine.SendStatusStep(3, "Scanning install directory")
                            If Not Machine.Configuration.ScanFiles(Machine.Configuration.InstallDirectory & Machine.Configuration.PackGUID, False) Then
                                Machine.SendStatusStep(3, "Failed to copy files")
                                Machine.SkipStates = True
                            Else
                                Machine.SendStatusStep(3, "Completed scanning/copying files.")
                            End If
                        End If
                    End If
                Else
                    Machine.SendStatusStep(3, "Scanning install directory")
                    If Not Machine.Configuration.ScanFiles(Machine.Configuration.InstallDirectory & Machine.Configuration.PackGUID, False) Then
                        Machine.SendStatusStep(3, "Failed to copy files")
                        Machine.SkipStates = True
                    Else
                        Machine.SendStatusStep(3, "Completed scanning/copying files.")
                    End If

                End If
            Else
                Machine.SendStatusStep(3, "Skipping scanning files.")
            End If


            ' Moves to ZipContents on every path, including after a failure or a skip.
            NextState("ZipContents")
        End Sub
    End Class

End Namespace
