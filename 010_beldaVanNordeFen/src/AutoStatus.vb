' Runs an automatic table alteration behind a progress form and reports the outcome through the
' form's DialogResult. AutoTable reads the released fields and primary key of a configured table
' from the config database into aOld, then walks the XML field list to build aNew, which maps each
' field to the old field it takes data from. It then creates a new table through Configuration and
' hands both maps, both key names and both table names to an AlterStateMachine. That machine
' reports back through SetProgress, which drives the bar and label, and Finished, which sets
' DialogResult.
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Public Class AutoStatus

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Must be assigned by the caller before AutoTable runs: it checks field existence, creates the
    ''' new table and is passed on to the alter machine.
    ''' </summary>
    Public WithEvents Configuration As NordeFen.UnPack.UnpackLibrary
    Private WithEvents _Timer As System.Timers.Timer
    Private WithEvents alterTable As beldaVan.NordeFen.Alter.AlterStateMachine
    ''' <summary>
    ''' Old key comes from the config database's fdPrimary flag; the new key comes from the XML
    ''' "primary" attribute.
    ''' </summary>
    Dim oldIDField As String = ""
    Dim newIDField As String = ""
    Dim Tablename As String = ""
    Dim InState As Boolean = False
    Dim objConfig As beldaVan.Data.ConfigDB
    ''' <summary>
    ''' aNew maps each XML field name to its source old field name, or "" for a column with no old
    ''' data; aOld maps released config field names to upper-cased SqlDbType names such as NVARCHAR.
    ''' </summary>
    Dim aNew As New Collections.Hashtable
    Dim aOld As New Collections.Hashtable

    Friend Function AutoTable(ByVal ndeTables As System.Xml.XmlElement, ByVal ConfigTableID As Integer, ByVal ConnectionString As String) As Boolean
        Try
            Dim xnAlt As System.Xml.XmlElement

            Tablename = ndeTables.GetAttribute("name")
            ' -1 means no configured table, so nothing is read or built.
            If ConfigTableID <> -1 Then
                objConfig = New beldaVan.Data.ConfigDB(ConnectionString)
                Dim sdrConfig As SqlClient.SqlDataReader = objConfig.GetConfigFieldsSR(ConfigTableID)
                Try
                While sdrConfig.Read
                    If sdrConfig("Release") <> 0 Then
                        aOld.Add(CStr(sdrConfig("Name")), CType(sdrConfig("fdType"), System.Data.SqlDbType).ToString.ToUpper)
                        If sdrConfig("fdPrimary") <> 0 Then oldIDField = sdrConfig("Name")
                    End If
                End While
                Finally
                    ' Closes the reader even when Add throws on a duplicate field name.
                    sdrConfig.Close()
                End Try
            Else
                Return False
            End If

            If Not ndeTables Is Nothing AndAlso ndeTables.ChildNodes.Count <> 0 Then
                For Each xnAlt In ndeTables.ChildNodes
                    ' IsNumeric guards CInt, so a missing or non-numeric attribute counts as 0
                    ' instead of throwing.
                    If IsNumeric(xnAlt.GetAttribute("primary")) AndAlso CInt(xnAlt.GetAttribute("primary")) <> 0 Then newIDField = xnAlt.GetAttribute("name")
                    If IsNumeric(xnAlt.GetAttribute("release")) AndAlso CInt(xnAlt.GetAttribute("release")) <> 0 Then
                        ' Add throws on a field name repeated in the XML; the exception is
                        ' published and the function returns False.
                        If aOld.ContainsKey(xnAlt.GetAttribute("name")) Then
                            aNew.Add(xnAlt.GetAttribute("name"), xnAlt.GetAttribute("name"))
                        Else
                            aNew.Add(xnAlt.GetAttribute("name"), "")
                        End If
                    Else
                        ' A non-released field keeps data only if it is still in the table and
                        ' known to the old config; the indexer then adds or replaces the entry
                        ' with its configfield.
                        If Configuration.IsFieldExist(Tablename, xnAlt.GetAttribute("name")) Then
                            If aOld.ContainsKey(xnAlt.GetAttribute("name")) Then
                                aNew(xnAlt.GetAttribute("name")) = xnAlt.GetAttribute("configfield")
                            End If
                        End If
                    End If
                Next
                ' Without an old primary key the rows cannot be matched, so no table is created.
                If oldIDField.Length = 0 Then Return False
                ' E.g. table "Orders" gets a copy named "Orders_NEW" plus a suffix formatted from
                ' the current time.
                Dim newTableName As String = Tablename & "_NEW" & Format(Now, "mdyyMs")
                If Not Configuration.LoadATable(Tablename, newTableName) Then Return False

                Configuration.SyncField(objConfig.GetConfigTablesID(Tablename), True)
                InState = True
                alterTable = New beldaVan.NordeFen.Alter.AlterStateMachine
                alterTable.aNew = aNew
                alterTable.newTableName = newTableName
                alterTable.aOld = aOld
                alterTable.Configuration = Configuration
                alterTable.IgnoreCommands = True
                alterTable.newIDField = newIDField
                alterTable.oldIDField = oldIDField
                alterTable.Tablename = Tablename
                ' True only means the alteration was started; its result arrives later through
                ' Finished.
                alterTable.Start()
                Return True
            Else
                Return False
            End If

        Catch Exc As Exception
            ' After publishing, the function falls through and returns the default False.
            ExceptionManager.Publish(Exc)
        End Try
    End Function

    ''' <summary>
    ''' Setting DialogResult on a modally shown form closes it and hands Yes or No to the caller.
    ''' </summary>
    Private Sub alterTable_Finished(ByVal Success As Boolean) Handles alterTable.Finished
        If Success Then
            DialogResult = Windows.Forms.DialogResult.Yes
        Else
            DialogResult = Windows.Forms.DialogResult.No
        End If
    End Sub

    ''' <summary>
    ''' Cancel is never set here, and errors are ignored, e.g. the bar throws if Record exceeds
    ''' Total.
    ''' </summary>
    Private Sub alterTable_SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles alterTable.SetProgress
        Try
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = Total
            ProgressBar1.Value = Record
            Label1.Text = aMessage
            Label1.Update()
        Catch Exc As Exception
        End Try
    End Sub

End Class
