Imports System
Imports System.IO
Imports System.Xml
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.XPath
Imports System.Configuration
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Factory
Imports beldaVan.Factory.Configuration
Imports beldaVan.Core
Imports beldaVan.Data

Namespace UnPack
''' <summary>
''' Unpacks a portal pack and installs its data. It extracts the archive, analyses which
''' configurations already exist, and deletes stale rows in a first pass. It then inserts the pack's
''' XML rows, pairs each old key with its new identity through MatchSection, rewrites foreign keys
''' in RelinkData, and merges settings, pages, tasks, roles and task links. LoadTables must run
''' after Analysize, because Analysize sets _ElementID, fills the sections and assigns each
''' ConfigItem's ProcessConfig and IDConfig.
''' </summary>
Public Class UnpackLibrary
    Inherits BaseClass

    ''' <summary>
    ''' Shadows the base class's event with the same signature. The handler for MyBase.AskPassword
    ''' re-raises it here, so code holding an UnpackLibrary reference can supply a password. Because
    ''' tPassword is ByRef, a value set by a subscriber flows back to the base class's raise.
    ''' </summary>
    Public Shadows Event AskPassword(ByRef tPassword As String, ByVal Attempts As Integer)
    ''' <summary>
    ''' Holds the table names already handled by ProcessTable in the current pass, with a dummy
    ''' value of 0. LoadTables replaces it before each pass, so each table is deleted at most once
    ''' and loaded at most once, even if it is listed both as a config table and as a support table.
    ''' </summary>
    Dim _InstallHash As New Hashtable

    ''' <summary>
    ''' When True, Analysize does not mark pack tasks whose taskGUID already exists with an "error"
    ''' attribute. Tasks are otherwise flagged as duplicates.
    ''' </summary>
    Private _Upgrade As Boolean = False

    Property Upgrade() As Boolean
        Get
            Return _Upgrade
        End Get
        Set(ByVal Value As Boolean)
            _Upgrade = Value
        End Set
    End Property


    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Records the elements, config-page elements and config-setting sections of every listed
    ''' configuration through RecordSection, so later IsInSection checks treat them as known. A
    ''' failed RecordSection only sends an error message and the loop goes on. The function returns
    ''' False only when an exception escapes, and that exception also stops the remaining
    ''' configurations from being handled.
    ''' </summary>
    Function ValidateElements(ByRef tConfigurationList As ConfigurationList) As Boolean
        Dim thisConfig As beldaVan.Factory.Configuration.Configuration
        ValidateElements = True
        Try

            Dim ES As New ElementsDB(_ConnectionString)
            Dim process As Boolean
            For Each thisConfig In tConfigurationList

                process = True
                ' Configurations that the pack also contains with ProcessConfig -1 are skipped.
                ' Analysize sets -1 when an installed config with the same qpGUID is the same or a
                ' newer version. Configurations not in PackInfo are always processed.
                If PackInfo.IsExist(thisConfig.Name) AndAlso PackInfo(thisConfig.Name).ProcessConfig = -1 Then
                    process = False
                End If

                If process Then

                    ' The second argument is passed as -1. Each returned IDElements value is
                    ' recorded under _ElementID, the config table ID of "elements" that Analysize
                    ' looks up.
                    Dim dr As SqlDataReader = ES.GetElementsByConfigIDSR(thisConfig.ID, -1)
                    'check for cross linking
                    If Not dr Is Nothing AndAlso dr.HasRows Then
                        Do While dr.Read()
                            If Not Me.RecordSection(_ElementID, CInt(dr("IDElements"))) Then
                                Me.SendMsgError(Me, New PortalPackEventArgs("error recording pages dependency"))
                            End If
                        Loop
                    End If
                    ' The reader is closed before the variable is reused for the next query.
                    ' Otherwise the earlier reader would stay open, along with whatever connection
                    ' it holds.
                    If Not dr Is Nothing Then
                        dr.Close()
                    End If
                    ' Config pages hold their element in the elID column. That value is recorded
                    ' under the same _ElementID table as the config's own elements.
                    dr = objConfig.GetConfigPagesSR(thisConfig.ID)

                    'check for cross linking
                    If Not dr Is Nothing AndAlso dr.HasRows Then
                        Do While dr.Read()
                            If Not Me.RecordSection(_ElementID, CInt(dr("elID"))) Then
                                Me.SendMsgError(Me, New PortalPackEventArgs("error recording configpages dependency"))
                            End If
                        Loop
                    End If

                    If Not dr Is Nothing Then
                        dr.Close()
                    End If

                    ' Settings rows carry their own SectionType and SectionID. Unlike the two
                    ' queries above, each row is therefore recorded under the table it names
                    ' rather than under _ElementID.
                    dr = objConfig.GetConfigSettingsSR(thisConfig.ID)

                    'cross reference settings

                    If Not dr Is Nothing AndAlso dr.HasRows Then
                        Do While dr.Read()
                            If Not Me.RecordSection(CInt(dr("SectionType")), CInt(dr("SectionID"))) Then
                                Me.SendMsgError(Me, New PortalPackEventArgs("error recording configsettings dependency"))
                            End If
                        Loop
                    End If
                    If Not dr Is Nothing Then
                        dr.Close()
                    End If

                End If

            Next

        Catch exp As Exception
            ' Any exception, including a failed CInt on a column, ends the whole loop.
            ' Configurations after the failing one are left unrecorded.
            ValidateElements = False
        End Try
    End Function
    ''' <summary>
    ''' Looks for rows already in tableName that match ndeRecord on every pack-comparison field in
    ''' packHash, where the key is the field name and the value is the SQL type name. The first
    ''' match becomes returnID and is paired with the node's own primary key through MatchSection.
    ''' Further matches are treated as duplicates: they are deleted and mapped onto returnID. The
    ''' function returns True only when a first match was paired, and False when nothing matched or
    ''' an error occurred.
    ''' </summary>
    Private Function FindRecordPack(ByVal SectionType As Integer, ByVal primaryField As String, ByVal tableName As String, ByRef ndeRecord As XmlElement, ByVal packHash As Hashtable, ByRef myConnection As SqlConnection, ByRef returnID As Integer) As Boolean
        Try
            ' Becomes True as soon as the node lacks any comparison attribute. The WHERE clause is
            ' then looser than intended, so duplicate rows found by it are not deleted.
            Dim needclear As Boolean = False
            returnID = 0
            Dim comparisonHash As New Hashtable
            Dim insStr = ""
            Dim key As String = ""

            ' Keys are looked up as lower-case attribute names because the pack XML stores
            ' attributes in lower case. Keys present on the node join the WHERE clause joined by "
            ' AND ". Missing keys are collected instead.
            For Each key In packHash.Keys
                If ndeRecord.HasAttribute(key.ToLower()) Then
                    If key = "" Then
                        Continue For
                    End If
                    insStr += key & " = " & "@" & key & " AND "
                Else
                    ' A missing field has its type blanked below, so the parameter loop creates no
                    ' parameter for it. This matches its absence from the WHERE clause.
                    comparisonHash.Add(key, "")
                    Me.SendMsgInfo(Me, New PortalPackEventArgs("missing attribute for pack comparison in node - unable to delete comparison data for fear of unknown selection size"))
                    needclear = True
                End If
            Next

            ' The blanking is done in a second loop. Assigning a Hashtable item while enumerating
            ' that same table's Keys throws InvalidOperationException.
            For Each key In comparisonHash.Keys
                packHash(key) = ""
            Next

            If insStr.Length > 0 Then
                ' Drops the trailing " AND ", which is 5 characters. For example, "name = @name
                ' AND title = @title AND " becomes "name = @name AND title = @title".
                insStr = insStr.Remove(insStr.Length - 5, 5)
                'comparison selection
                Dim selStr As String = ""

                selStr = "SELECT " & primaryField & _
                    " FROM " & tableName & " WHERE " & insStr & vbCrLf
                ' The command shares the caller's connection. The caller must pass it closed,
                ' because it is opened inside the SQL block below.
                Dim myCommand As New SqlCommand(selStr, myConnection)
                Dim tStr As String = ""

                'create params

                For Each key In packHash.Keys
                    ' A parameter is created only for keys with a non-empty type. These are
                    ' exactly the keys whose attribute exists on the node, so placeholders and
                    ' parameters match. VB's And evaluates both sides.
                    If Not key = "" And Not packHash.Item(key) = "" Then
                        ' The type names are SqlDbType member names upper-cased, such as
                        ' "NVarChar" becoming "NVARCHAR". The attribute text is converted with
                        ' CDec, CBool or CDate to suit the column. A value that does not convert
                        ' throws, which is caught by the SQL-block handler.
                        Select Case packHash.Item(key).ToUpper()
                            Case "MONEY", "SMALLMONEY", "DECIMAL", "FLOAT"
                                myCommand.Parameters.Add("@" & key, CDec(ndeRecord.GetAttribute(key.ToLower())))
                            Case "BIT"
                                myCommand.Parameters.Add("@" & key, CBool(ndeRecord.GetAttribute(key.ToLower())))
                            Case "CHAR", "NCHAR", "NVARCHAR", "TEXT", "VARCHAR", "NTEXT", "UIQUEIDENTIFIER"
                                myCommand.Parameters.Add("@" & key, ndeRecord.GetAttribute(key.ToLower()))
                            Case "DATETIME", "SMALLDATETIME", "TIMESTAMP"
                                myCommand.Parameters.Add("@" & key, CDate(ndeRecord.GetAttribute(key.ToLower())))
                            Case "BINARY", "IMAGE", "VARBINARY"
                                ' Binary column values are run through GetText before being bound,
                                ' rather than being passed as the raw attribute string.
                                myCommand.Parameters.Add("@" & key, GetText(ndeRecord.GetAttribute(key.ToLower())))
                            Case Else
                                'may not work

                                myCommand.Parameters.Add("@" & key, ndeRecord.GetAttribute(key.ToLower()))
                        End Select
                    End If
                Next
                ' The inner Try reports SQL failures through SendMsgError. The outer Catch only
                ' sets the result to False, without a message.
                Try
                    'begin sql block
                    myConnection.Open()
                    Dim dr As SqlDataReader = myCommand.ExecuteReader()

                    ' Rows are read in database order. The first row is the one kept, and every
                    ' later row counts as a duplicate of it.
                    If dr.HasRows Then
                        Dim gotonext As Boolean = False
                        Do While dr.Read()
                            If Not gotonext Then
                                ' The node's primary key must be numeric to be mapped. If it is
                                ' not, reading stops at once, so nothing is mapped or deleted and
                                ' the result stays False.
                                If ndeRecord.HasAttribute(primaryField) AndAlso IsNumeric(ndeRecord.GetAttribute(primaryField)) Then
                                    Me.MatchSection(SectionType, CInt(ndeRecord.GetAttribute(primaryField)), CInt(dr(primaryField)))
                                    returnID = CInt(dr(primaryField))
                                    FindRecordPack = True
                                    gotonext = True
                                Else
                                    Exit Do
                                End If
                            Else
                                ' For example, if rows 12, 15 and 18 match and the node's key is
                                ' 4, MatchSection pairs 4 with 12. Rows 15 and 18 are then deleted
                                ' and each is paired with 12, so references to them can later be
                                ' redirected to the kept row.
                                If Not needclear Then
                                    'do not erase dependencies quite yet

                                    tStr = "DELETE FROM " & tableName & " WHERE " & primaryField & " = " & dr(primaryField)
                                    If Not objConfig.GetSQLPassThroughNoQuery(tStr) Then
                                        Me.SendMsgError(Me, New PortalPackEventArgs("SQLPassThrough failed"))
                                        FindRecordPack = False
                                    End If
                                    ' The mapping is recorded even when the delete passthrough
                                    ' failed. The only difference in that case is that the result
                                    ' becomes False.
                                    Me.MatchSection(SectionType, CInt(dr(primaryField)), returnID)
                                End If
                            End If
                        Loop
                    End If
                    dr.Close()
                    myConnection.Close()
                Catch exp As Exception
                    ' The reader and connection are closed only on the success path. After an
                    ' exception here the connection state is whatever the failing call left.
                    FindRecordPack = False
                    Me.SendMsgError(Me, New PortalPackEventArgs(exp))
                End Try
                'end sql block
            End If
        Catch exp As Exception
            FindRecordPack = False
        End Try
    End Function


    ''' <summary>
    ''' Inserts one pack table's XML rows into the database. When skipFile is False, the rows come
    ''' from "&lt;InstallDirectory&gt;&lt;tableName&gt;.xml". Otherwise they come from the aNodeList
    ''' the caller passes. For each new row, the old key is paired with its new identity through
    ''' MatchSection, and child nodes are loaded recursively into "modules". A failing row sets the
    ''' result to False but does not stop the other rows.
    ''' </summary>
    Public Function LoadATable(ByVal tableName As String, Optional ByRef aNodeList As XmlNodeList = Nothing, Optional ByVal skipFile As Boolean = False, Optional ByVal DoChildNodes As Integer = 0, Optional ByVal MatchField As String = "") As Boolean
        LoadATable = True
        'pass nodelist for debugging

        Try
            Dim fieldName As String
            'open the table's xml file on the config directory
            Dim aDS As XmlDocument = New XmlDocument
            Dim cDB As New ConfigDB(_ConnectionString)
            Dim packFields As New Hashtable    'all the packable fields
            Dim packTypes As New Hashtable     'the packable fields by type via the AND members
            Dim primaryField As String = "" 'the table primary key, used to avoid repeating identical records in the same table
            Dim remapFields As New Hashtable    'the fields that are related to a single config, mapping their old ID to the new one
            Dim fieldList As String                 'the list of fields to add in the sql string
            Dim paramList As String                 'the parameter list, as above, for the sql string
            Dim fieldHash As Hashtable         'field list from DB

            fieldName = ""
            fieldList = ""
            paramList = ""
            fieldHash = New Hashtable
            Dim tableFile As String = Me._InstallDirectory & tableName & ".xml"
            ' Callers that already hold the nodes pass skipFile True. LoadElements does this with
            ' a config's Elements, and the recursive call does it with a row's child nodes.
            If Not skipFile Then
                'check if file exists
                If Not IO.File.Exists(tableFile) Then
                    'record event, return true
                    SendMsgInfo(Me, New PortalPackEventArgs(New Exception("File not found: " & tableFile & " - possibly because no records existed")))
                    ' A missing file is logged as information and counts as success, since a table
                    ' with no records may be packed without a file.
                    Return True
                Else
                    aDS.Load(tableFile)
                    ' The document's root element must be named "Table". If it is not,
                    ' SelectSingleNode yields Nothing and the resulting exception makes the whole
                    ' call return False.
                    aNodeList = aDS.SelectSingleNode("Table").ChildNodes
                End If
            End If

            'get the tableID

            Dim tableID As Integer = cDB.GetConfigTablesID(tableName)
            Dim fieldDR As SqlDataReader = cDB.GetConfigFieldsByTableNameSR(tableName)

            'make a nodes comparison list and a commandlist for the sql queries
            'also, make a identify field, to avoid inserting duplicate values into the table

            If Not fieldDR Is Nothing AndAlso fieldDR.HasRows Then
                Do While fieldDR.Read()

                    ' A nonzero fdPrimary marks the key column. If several columns are marked, the
                    ' last one read wins. If none is marked, primaryField stays empty, no node
                    ' passes the primary-key test below, and nothing is inserted.
                    If CInt(fieldDR("fdPrimary")) <> 0 Then
                        'primary key identified, avoid processing duplicate entries
                        'lowered this is so that it conforms to the node attributes (XML)
                        primaryField = CStr(fieldDR("name")).ToLower

                    End If
                    ' fieldHash keeps the column's original spelling for the SQL text and stores
                    ' the SqlDbType name as the value. For example, fdtype 12 becomes "NVarChar".
                    ' A repeated column name makes Hashtable.Add throw, and the whole load returns
                    ' False.
                    fieldHash.Add(CStr(fieldDR("name")), CType(CInt(fieldDR("fdtype")), SqlDbType).ToString)

                    If CInt(fieldDR("PackType")) <> 0 Then
                        'add all the packable fields -- this could be done by an attribute in the config file for more speed gain
                        'also lowered
                        packTypes.Add(CStr(fieldDR("name")).ToLower, CType(CInt(fieldDR("fdtype")), SqlDbType).ToString)
                    End If
                    ' Only fields linked to a configuration key can be remapped. CloneType 3 with
                    ' the module-definition key, and CloneType 0 with either the portal key or the
                    ' module-definition key, get a remap code. All other clone types are inserted
                    ' with their packed value.
                    If CInt(fieldDR("ConfigFieldsID")) <> 0 Then
                        Select Case fieldDR("CloneType")
                            Case 1  'config id - add the MAP
                            Case 2 'related to one config
                            Case 3
                                Select Case fieldDR("ConfigFieldsID")
                                    Case _ModuleDefKeyID
                                        remapFields.Add(CStr(fieldDR("name")).ToLower, 3)  'add the MAP
                                End Select
                            Case 4 'related to a tab
                            Case 5, 6 'legacy, unused / choice tables
                            Case 0  'related to a tab
                                Select Case fieldDR("ConfigFieldsID")
                                    Case _PortalKeyID
                                        remapFields.Add(CStr(fieldDR("name")).ToLower, 0)  'add the MAP
                                    Case _ModuleDefKeyID
                                        remapFields.Add(CStr(fieldDR("name")).ToLower, 3)  'add the MAP
                                End Select
                        End Select
                    End If
                Loop
            End If
            If Not fieldDR Is Nothing Then
                fieldDR.Close()
            End If

            'open the database for persistent retrieval

            Dim myConnection As New SqlConnection(_ConnectionString)
            For Each aElement As XmlElement In aNodeList
                ' Nodes without a numeric primary key cannot be mapped to a new identity, so they
                ' are skipped entirely.
                If aElement.HasAttribute(primaryField) AndAlso IsNumeric(aElement.GetAttribute(primaryField)) Then
                    ' A row whose old key IsInSection already reports for this table is not
                    ' inserted again. This keeps rows preserved or matched earlier from being
                    ' duplicated.
                    If Not IsInSection(tableID, CInt(aElement.GetAttribute(primaryField)), True) Then
                        fieldList = ""
                        paramList = ""
                        ' A column is listed only if the node carries its lower-cased attribute.
                        ' The primary key is left out, so the database assigns a fresh identity.
                        For Each fieldName In fieldHash.Keys
                            If aElement.HasAttribute(fieldName.ToLower()) Then
                                If Not fieldName = "" And Not primaryField = fieldName.ToLower() Then
                                    fieldList = fieldList & fieldName & ", "
                                    paramList = paramList & "@" & fieldName & ", "
                                End If
                            End If
                        Next

                        ' Trims the trailing ", " from both lists. For example, "Title, Name, "
                        ' becomes "Title, Name".
                        If fieldList.EndsWith(", ") Then
                            fieldList = fieldList.Remove(fieldList.Length - 2, 2)
                        End If
                        If paramList.EndsWith(", ") Then
                            paramList = paramList.Remove(paramList.Length - 2, 2)
                        End If

                        Dim insertStr As String = ""
                        ' Closing brackets in the table name are doubled so the name stays inside
                        ' its [dbo].[...] quoting. Column names are inserted as they are.
                        insertStr = "INSERT INTO [dbo].[" & tableName.Replace("]", "]]") & "] ( " & fieldList & " ) VALUES ( " & paramList & " )" & vbCrLf
                        ' The second statement copies the identity produced by the insert into the
                        ' @NewID output parameter declared after the value parameters.
                        insertStr += "SELECT @NewID = @@Identity;" & vbCrLf
                        Dim myCommand As New SqlCommand(insertStr, myConnection)

                        'create params
                        For Each fieldName In fieldHash.Keys
                            ' The same test as the column list is used, so every placeholder gets
                            ' exactly one parameter.
                            If (Not fieldName = "" And Not primaryField = fieldName.ToLower()) And aElement.HasAttribute(fieldName.ToLower()) Then
                                If remapFields.ContainsKey(fieldName.ToLower()) Then
                                    ' Code 3 replaces the packed module-definition ID with the
                                    ' installed one found from the node's mdguid for the current
                                    ' portal, or -1 without mdguid. Code 0 keeps -1 and otherwise
                                    ' substitutes this portal. For example, a packed value "7"
                                    ' installed into portal 3 is stored as 3.
                                    Select Case remapFields(fieldName.ToLower())
                                        Case 3
                                            Dim mdid As Integer
                                            If aElement.HasAttribute("mdguid") Then
                                                mdid = GetModuleDefID(aElement.GetAttribute("mdguid"), _PortalID)
                                            Else
                                                mdid = -1
                                            End If
                                            myCommand.Parameters.Add("@" & fieldName, mdid)
                                        Case 0
                                            If aElement.GetAttribute(fieldName.ToLower()) = "-1" Then
                                                myCommand.Parameters.Add("@" & fieldName, -1)
                                            Else
                                                myCommand.Parameters.Add("@" & fieldName, PortalID)
                                            End If
                                    End Select
                                Else
                                    ' This uses the same type mapping as FindRecordPack. Parameter
                                    ' names keep the column's original spelling, while the
                                    ' attribute is read in lower case.
                                    Select Case CStr(fieldHash(fieldName)).ToUpper()
                                        Case "MONEY", "SMALLMONEY", "DECIMAL", "FLOAT"
                                            myCommand.Parameters.Add("@" & fieldName, CDec(aElement.GetAttribute(fieldName.ToLower())))
                                        Case "BIT"
                                            myCommand.Parameters.Add("@" & fieldName, CBool(aElement.GetAttribute(fieldName.ToLower())))
                                        Case "CHAR", "NCHAR", "NVARCHAR", "TEXT", "VARCHAR", "NTEXT", "UIQUEIDENTIFIER"
                                            myCommand.Parameters.Add("@" & fieldName, aElement.GetAttribute(fieldName.ToLower()))
                                        Case "DATETIME", "SMALLDATETIME", "TIMESTAMP"
                                            myCommand.Parameters.Add("@" & fieldName, CDate(aElement.GetAttribute(fieldName.ToLower())))
                                        Case "BINARY", "IMAGE", "VARBINARY"
                                            myCommand.Parameters.Add("@" & fieldName, GetText(aElement.GetAttribute(fieldName.ToLower())))
                                        Case Else
                                            'may not work
                                            myCommand.Parameters.Add("@" & fieldName, aElement.GetAttribute(fieldName.ToLower()))
                                    End Select
                                End If
                            End If
                        Next

                        Dim newID As New SqlParameter("@NewID", SqlDbType.Int, 4)
                        newID.Direction = ParameterDirection.Output
                        myCommand.Parameters.Add(newID)

                        Try
                            myConnection.Open()
                            myCommand.ExecuteNonQuery()
                            myConnection.Close()
                            ' DBNull means the insert produced no identity. In that case no
                            ' mapping is recorded and no child rows are loaded.
                            If aElement.HasAttribute(primaryField) AndAlso IsNumeric(aElement.GetAttribute(primaryField)) AndAlso Not newID.Value Is DBNull.Value Then
                                'add section to section xref
                                Me.MatchSection(tableID, CInt(aElement.GetAttribute(primaryField)), CInt(newID.Value))
                                If aElement.ChildNodes.Count > 0 Then
                                    ' Child nodes of a row are inserted into "modules" by a
                                    ' recursive call with skipFile True. A failure there only
                                    ' marks this call as failed.
                                    If Not Me.LoadATable("modules", aElement.ChildNodes, True, CInt(newID.Value), "ElementID") Then
                                        LoadATable = False
                                    End If
                                End If
                            End If
                        Catch exp As Exception
                            ' The connection is closed before the loop continues. Calling Open on
                            ' a connection that is still open throws, which would make every later
                            ' row fail too.
                            myConnection.Close()
                            LoadATable = False
                            Me.SendMsgError(Me, New PortalPackEventArgs(exp))
                        End Try

                    End If
                Else
                    'not a pack or antiquated
                End If

            Next

        Catch exp As Exception
            LoadATable = False
            'record the event
            Me.SendMsgError(Me, New PortalPackEventArgs(exp))
        End Try

    End Function
    ''' <summary>
    ''' Handles one table element for the current pass, doing nothing if _InstallHash already holds
    ''' its name. In the delete pass, when EraseData is set, it removes this portal's rows of a
    ''' registered config table unless IsInSection knows them. In the load pass it calls LoadATable
    ''' for the table.
    ''' </summary>
    Private Function ProcessTable(ByRef ndeTable As XmlElement, ByVal DeleteOnly As Boolean) As Boolean
        ProcessTable = True
        Try
            If Not _InstallHash.ContainsKey(ndeTable.GetAttribute("name")) Then
                _InstallHash.Add(ndeTable.GetAttribute("name"), 0)
                If EraseData = True Then
                    ' Only the delete pass erases rows, and only when the base class's EraseData
                    ' flag is True.
                    If DeleteOnly = True Then
                        'delete only uses config table id's
                        'need to figure out if this is a config table id or a real table id
                        Try
                            'this is a config table id
                            Dim a As Integer = objConfig.GetConfigTablesID(ndeTable.GetAttribute("name"))
                            ' GetConfigTablesID gives a positive ID only for a registered config
                            ' table. Other names skip the delete.
                            If a > 0 Then
                                Dim strDelete As String
                                Dim myDR As SqlDataReader
                                Dim tableHash As New Hashtable
                                'build the delete hash
                                myDR = objConfig.GetConfigFieldsSR(a)
                                If Not myDR Is Nothing AndAlso myDR.HasRows Then
                                    Do While myDR.Read()
                                        ' Columns that reference the portal key with CloneType 0
                                        ' become filters. Only rows for this portal, or rows
                                        ' shared with -1, are candidates for deletion.
                                        If myDR("ConfigFieldsID") = _PortalKeyID Then
                                            Select Case myDR("CloneType")

                                                Case 0  'related to this config only
                                                    tableHash.Add(CStr(myDR("name")), 0)
                                            End Select
                                        End If

                                    Loop
                                End If
                                'sqlpass in hashtable for delete of records
                                If Not myDR Is Nothing Then
                                    myDR.Close()
                                End If
                                myDR = objConfig.GetSingleConfigTables(a)
                                If Not myDR Is Nothing AndAlso myDR.Read Then

                                    Dim fn As String = ""
                                    Dim qstr As String = ""
                                    Dim dss As System.Data.DataSet
                                    ' For example, if the portal column is PortalID and the portal
                                    ' is 3, the query becomes "SELECT <PrimaryField> FROM <Name>
                                    ' WHERE (PortalID=3 OR PortalID=-1)". A table with no such
                                    ' column gets no WHERE clause, so all of its rows are
                                    ' candidates.
                                    strDelete = "SELECT " & myDR("PrimaryField") & " FROM " & myDR("Name")
                                    'add the delete comparison field - this will work with values replaced in the client side
                                    'all we need is the comparison field
                                    'only PORTALKEYID (or the general multi-portal define) works with the interace through (#@#)
                                    For Each fn In tableHash.Keys
                                        qstr += "(" & fn & "=" & CStr(Me.PortalID) & " OR " & fn & "=-1) AND "
                                    Next
                                    ' Drops the trailing " AND ", which is 5 characters, before
                                    ' prefixing " WHERE ".
                                    If qstr.Length > 0 Then
                                        'also get rid of ocassional characters
                                        qstr = " WHERE " & qstr.Substring(0, qstr.Length - 5)
                                    End If
                                    strDelete += qstr

                                    ' All candidate keys are loaded into a DataSet first. The
                                    ' deletes below therefore run one passthrough at a time, with
                                    ' no reader still open over the table.
                                    dss = objConfig.GetSQLPassThroughDS(strDelete)

                                    Dim tView As New DataView(dss.Tables(0))
                                    Dim drv As DataRowView
                                    Dim mydd As Integer = 0
                                    For Each drv In tView
                                        mydd += 1
                                        Me.SendProgress(mydd, "Deleting old data in " & myDR("Name"), tView.Count)
                                        ' Rows already known under this table ID are kept. They
                                        ' include elements that ValidateElements or LoadElements
                                        ' recorded. Every other candidate is deleted by its
                                        ' primary key.
                                        If Not Me.IsInSection(a, drv.Item(myDR("PrimaryField"))) Then
                                            strDelete = "DELETE FROM " & myDR("Name") & " WHERE " & myDR("PrimaryField") & " = " _
                                                & drv.Item(myDR("PrimaryField"))
                                            If Not objConfig.GetSQLPassThroughNoQuery(strDelete) Then
                                                Me.SendMsgError(Me, New PortalPackEventArgs("SQLPassThrough failed"))
                                                ' A failed delete marks the table as failed but does
                                                ' not stop the remaining deletes.
                                                ProcessTable = False
                                            End If
                                        Else
                                            'deletes the table, keeps the pages (deletes conflicts)
                                        End If
                                    Next

                                End If

                                If Not myDR Is Nothing Then
                                    myDR.Close()
                                End If

                            End If

                        Catch exp As Exception
                            Me.SendMsgError(Me, New PortalPackEventArgs(exp))
                            ProcessTable = False
                        End Try
                    End If
                End If

                ' Rows are inserted only in the load pass. The delete pass only removes rows.
                If Not DeleteOnly Then
                    If Not Me.LoadATable(ndeTable.GetAttribute("name")) Then
                        ProcessTable = False
                    End If
                End If
            End If
        Catch exp As Exception
            ExceptionManager.Publish(exp)
            Me.SendMsgError(Me, New PortalPackEventArgs(exp))
            ProcessTable = False
        End Try
    End Function
    ''' <summary>
    ''' Runs the install in two passes. The delete pass prunes elements, config tables and support
    ''' tables, and RelinkData(True) then writes oldLinker.txt. Only if that relink succeeds are the
    ''' ID maps cleared and the load pass run, which loads elements, config tables and support
    ''' tables. Any failure sets the result to False, but the run continues where it can.
    ''' </summary>
    Function LoadTables(ByRef tConfigurationList As ConfigurationList) As Boolean
        Dim Step1 As Integer = 0

        Dim myConfigItem As ConfigItem
        Dim ct As Integer = 0
        Dim myElement As XmlElement
        Dim it As Integer = 0
        LoadTables = True
        Try

            ' Each pass needs an empty table set, otherwise ProcessTable would skip tables already
            ' handled.
            _InstallHash = New Hashtable
            ' The delete-mode element result becomes the starting result. Later steps can only
            ' lower it to False.
            LoadTables = Me.LoadElements(tConfigurationList, True)
            it = 0
            For Each myConfigItem In PackInfo

                ' Any nonzero ProcessConfig counts as True here. Configurations with -1 (already
                ' installed) and -2 are both processed, while 0 is skipped.
                If myConfigItem.ProcessConfig Then
                    ct = myConfigItem.Tables.Count
                    ' it adds up the table counts for the final "tables loaded" message. It is
                    ' reset before the load pass, so the message reports that pass only.
                    it += ct
                    Step1 = 0
                    For Each myElement In myConfigItem.Tables

                        Step1 += 1
                        ' Tables marked qpignore are logged and skipped. Progress is still
                        ' reported for them.
                        If myElement Is Nothing OrElse myElement.HasAttribute("qpignore") Then
                            'record event skipping table
                            Me.SendMsgInfo(Me, New PortalPackEventArgs("Skipping table: " & myElement.GetAttribute("name")))
                        Else
                            If Not Me.ProcessTable(myElement, True) Then
                                LoadTables = False
                            End If
                        End If
                        Me.SendProgress(Step1, "Loading tables...", ct, False)
                    Next
                End If
            Next
            If Not Me.LoadSupportTables(True) Then
                'record event
                Me.SendMsgError(Me, New PortalPackEventArgs("Failed to load support tables."))
                LoadTables = False
            End If

            ' RelinkData(True) rewrites foreign keys using the pairs gathered in the delete pass
            ' and writes oldLinker.txt. If it fails, the load pass does not run at all.
            If Me.RelinkData(True) Then 'this is a success checker (true is yes everything ran smoothly
                'reinitializes the hash tabling
                _TableHash = New Hashtable
                _PagesHash = New Hashtable
                _InstallHash = New Hashtable
                If Not Me.LoadElements(tConfigurationList, False) Then
                    LoadTables = False
                End If
                it = 0
                For Each myConfigItem In PackInfo

                    If myConfigItem.ProcessConfig Then
                        ct = myConfigItem.Tables.Count
                        it += ct
                        Step1 = 0
                        For Each myElement In myConfigItem.Tables
                            Step1 += 1
                            If myElement Is Nothing OrElse myElement.HasAttribute("qpignore") Then
                                'record event skipping table
                                Me.SendMsgInfo(Me, New PortalPackEventArgs("Skipping table: " & myElement.GetAttribute("name")))
                            Else
                                If Not Me.ProcessTable(myElement, False) Then
                                    LoadTables = False
                                End If
                            End If
                            Me.SendProgress(Step1, "Loading tables...", ct, False)
                        Next
                    End If
                Next
                If Not Me.LoadSupportTables(False) Then
                    'record event
                    Me.SendMsgError(Me, New PortalPackEventArgs("Failed to load support tables."))
                    LoadTables = False
                End If

            Else
                ' Reached when the delete-pass relink failed. No rows are loaded in that case.
                LoadTables = False
            End If
            Me.SendMsgInfo(Me, New PortalPackEventArgs(it & " tables loaded"))
        Catch exp As Exception
            ExceptionManager.Publish(exp)
            Me.SendMsgError(Me, New PortalPackEventArgs(exp))
            LoadTables = False
            'record error
        End Try
    End Function
    ''' <summary>
    ''' Runs ProcessTable over the support table elements whose qpguid matches each processed
    ''' configuration. In delete mode it prunes them, otherwise it loads them. Tables already
    ''' handled in the current pass are skipped through _InstallHash.
    ''' </summary>
    Function LoadSupportTables(ByVal DeleteOnly As Boolean) As Boolean
        Dim Step1 As Integer = 0

        Dim myConfigItem As ConfigItem
        Dim ct As Integer = 0
        Dim myElement As XmlElement
        Dim it As Integer = 0
        LoadSupportTables = True
        Try

            it = 0
            For Each myConfigItem In PackInfo

                If myConfigItem.ProcessConfig Then

                    ' The XPath selects ndeSupport's Table children whose qpguid attribute equals
                    ' the config's qpGUID. The same expression is evaluated again for the loop
                    ' itself.
                    ct = ndeSupport.SelectNodes("Table[@qpguid='" & myConfigItem.qpGUID & "']").Count
                    it += ct
                    Step1 = 0
                    For Each myElement In ndeSupport.SelectNodes("Table[@qpguid='" & myConfigItem.qpGUID & "']")

                        Step1 += 1
                        If myElement Is Nothing OrElse myElement.HasAttribute("qpignore") Then
                            'record event skipping table
                            Me.SendMsgInfo(Me, New PortalPackEventArgs("Skipping table: " & myElement.GetAttribute("name")))
                        Else
                            If Not Me.ProcessTable(myElement, DeleteOnly) Then
                                LoadSupportTables = False
                            End If
                        End If
                        Me.SendProgress(Step1, "Loading support tables...", ct, False)
                    Next
                End If
            Next

            Me.SendMsgInfo(Me, New PortalPackEventArgs(it & " tables loaded"))
        Catch exp As Exception
            ExceptionManager.Publish(exp)
            Me.SendMsgError(Me, New PortalPackEventArgs(exp))
            LoadSupportTables = False
            'record error
        End Try
    End Function

    ''' <summary>
    ''' Reports whether a user table with this name exists, comparing names without regard to case.
    ''' It returns False when no row matches or when an exception is published.
    ''' </summary>
    Function IsTableExist(ByVal tbName As String) As Boolean

        Try
            Dim mydb As New ConfigDB(_ConnectionString)
            ' In SQL Server's sysobjects, type 'U' selects user tables.
            Dim myTable As String = "SELECT * FROM sysobjects WHERE (type = 'U') ORDER BY name;"

            Dim myDR As SqlDataReader = mydb.GetSQLPassThroughSR(myTable)

            If Not myDR Is Nothing AndAlso myDR.HasRows() Then
                Do While myDR.Read()
                    ' The reader is closed before returning early, because the close further down
                    ' would be skipped.
                    If CStr(myDR("name")).ToLower = tbName.ToLower Then
                        myDR.Close()
                        Return True
                    End If
                Loop
            End If
            If Not myDR Is Nothing Then
                myDR.Close()
            End If
        Catch exp As Exception
            ExceptionManager.Publish(exp)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Handles the page elements of the pack. ValidateElements first records the configurations'
    ''' existing elements. When IncludePages is 2, elements of configurations not being processed
    ''' are preserved, and every other unrecorded element of the portal is deleted. Outside delete
    ''' mode, and unless IncludePages is 0, each processed config's Elements are then inserted.
    ''' </summary>
    Function LoadElements(ByRef tConfigurationList As ConfigurationList, ByVal DeleteOnly As Boolean) As Boolean
        LoadElements = True
        Try
            Dim myDS As DataSet
            Dim myDV As DataView
            Dim step1 As Integer = 0
            Dim ES As New ElementsDB(_ConnectionString)
            Dim tTable As ConfigItem
            Dim myDRV As DataRowView

            'make sure that all elements can be found for pack-in
            LoadElements = Me.ValidateElements(tConfigurationList)

            ' Existing pages are pruned only when IncludePages is 2. Other values leave the
            ' portal's current elements untouched.
            If Me.IncludePages = 2 Then
                For Each tTable In PackInfo
                    ' ProcessConfig of 0 means the configuration is not being reinstalled. Its
                    ' current elements are therefore kept by recording them before the pruning
                    ' below.
                    If tTable.ProcessConfig = False Then
                        'get the old pages, not in this set
                        myDS = ES.GetElementsByConfigIDDS(tTable.IDConfig, 0, True)

                        myDV = New DataView(myDS.Tables(0))
                        step1 = 0
                        For Each myDRV In myDV
                            step1 += 1
                            Me.SendProgress(step1, "Preserving reserve pages", myDV.Count, False)
                            ' The rows are recorded under _ElementID, the same key the pruning
                            ' loop checks with IsInSection.
                            Me.RecordSection(_ElementID, CInt(myDRV("IDElements")), True, True, True)
                        Next

                    End If
                Next

                'do the same for pagees that belong to new configitem but already occured on the system
                myDS = ES.GetElementsDS(-1, Me.PortalID, True, False)
                myDV = New DataView(myDS.Tables(0))
                step1 = 0
                For Each myDRV In myDV
                    step1 += 1
                    Me.SendProgress(step1, "Removing old pages", myDV.Count, False)
                    ' An element not recorded for this config set is deleted. Its ID is kept in
                    ' _PagesHash only when DeleteElements reports success.
                    If Not Me.IsInSection(_ElementID, CInt(myDRV("IDElements")), True) Then
                        If ES.DeleteElements(CInt(myDRV("IDElements"))) Then
                            _PagesHash.Add(CInt(myDRV("IDElements")), 0)
                        End If
                    End If

                Next
            End If

            If Not DeleteOnly Then
                ' IncludePages 0 returns before any element is inserted, keeping whatever result
                ' validation produced.
                Select Case IncludePages
                    Case 0
                        'do nothing
                        Return LoadElements
                    Case Else
                        For Each tTable In PackInfo
                            If tTable.ProcessConfig Then
                                ' A config's elements come from the ConfigItem's node list rather
                                ' than from an "elements.xml" file, hence skipFile True.
                                If Not Me.LoadATable("elements", tTable.Elements, True) Then
                                    LoadElements = False
                                End If
                            End If
                        Next
                End Select
            End If

        Catch exp As Exception
            ExceptionManager.Publish(exp)
            LoadElements = False
        End Try

    End Function
    ''' <summary>
    ''' Merges the pack's settings, pages, tasks and roles into the configuration tables of each
    ''' already-installed configuration (ProcessConfig -1). It then adds the config roles to the
    ''' portal's roles and creates or updates task links. The pass runs RelinkData(False) and, only
    ''' if that succeeds, SetPortal. It must follow LoadTables, since the relink and ReturnSection
    ''' calls use the ID pairs that the load pass recorded.
    ''' </summary>
    Function LoadConfiguration() As Boolean
        'load configuration will check each element for a ID in the config table.
        'it will try to update all the information contained in the XML
        Dim cSettings As Hashtable
        ' Maps a task's srcid from the pack to its config task ID. Task links look their TaskID up
        ' here, which is why all tasks are handled in the first loop before any link is.
        Dim pLinkHash As Hashtable
        ' Maps a task link's srcid to the ID it was added or updated as. Later links resolve their
        ' parent through it.
        Dim cPagesHash As Hashtable
        Dim cPage As ConfigItem
        Dim myDR As SqlDataReader
        Dim myDV As DataView
        Dim stepside As Integer = 0
        cSettings = New Hashtable
        pLinkHash = New Hashtable
        cPagesHash = New Hashtable
        LoadConfiguration = True
        Try

            'begin with existing configs included in the file
            SetConnection(True)
            For Each cPage In PackInfo
                ' Only configurations already installed (-1) are merged. The inner test also
                ' requires a real IDConfig, so -1 there skips the configuration.
                Select Case cPage.ProcessConfig
                    Case -1  'process it, but it exists


                        If cPage.ProcessConfig <> 0 And cPage.IDConfig <> -1 Then

                            Dim moduleHash As New Hashtable
                            Dim aSettings As XmlElement
                            Dim myDS As DataSet

                            'go by tables, then pages, then tasks, makes more sense
                            'settings first
                            Me.SendProgress(0, "Reading settings", 1, False)
                            myDS = objConfig.GetConfigSettingsDS(cPage.IDConfig)
                            If Not myDS.Tables(0) Is Nothing AndAlso myDS.Tables(0).Rows.Count > 0 Then
                                myDV = New DataView(myDS.Tables(0))
                            Else
                                myDV = Nothing
                            End If
                            cSettings = New Hashtable
                            stepside = 0
                            If Not cPage.Settings Is Nothing AndAlso cPage.Settings.Count <> 0 Then
                                For Each aSettings In cPage.Settings
                                    If Not aSettings.HasAttribute("qpignore") Then
                                        If Not myDV Is Nothing Then
                                            ' Apostrophes are doubled for the DataView filter
                                            ' syntax. For example, the name O'Brien becomes
                                            ' Name='O''Brien'.
                                            myDV.RowFilter = "Name='" + aSettings.GetAttribute("name").Replace("'", "''") + "'"
                                            ' A name with no existing row is added. Any existing
                                            ' row, whatever the count, is left as it is.
                                            Select Case myDV.Count
                                                'not found add
                                                Case 0
                                                    'add settings with SectionID and SectionType
                                                    objConfig.AddConfigSettings(cPage.IDConfig, aSettings.GetAttribute("title"), aSettings.GetAttribute("name"), aSettings.GetAttribute("description"), _
                                                    CInt(aSettings.GetAttribute("ctype")), aSettings.GetAttribute("avalue"), Math.Abs(CInt(aSettings.GetAttribute("release"))), _
                                                    Math.Abs(CInt(aSettings.GetAttribute("required"))), 1, Me.ReturnSection(CInt(aSettings.GetAttribute("sectiontype")), _
                                                    CInt(aSettings.GetAttribute("sectionid")), False), CInt(aSettings.GetAttribute("sectiontype")), CInt(aSettings.GetAttribute("sectionportalid")))
                                                    ' cSettings collects only newly added names, and
                                                    ' only to log them afterwards.
                                                    If Not cSettings.ContainsKey(aSettings.GetAttribute("name")) Then
                                                        cSettings.Add(aSettings.GetAttribute("name"), aSettings.GetAttribute("description"))
                                                    End If

                                                Case 1
                                                    'leave alone
                                            End Select
                                            ' The filter is cleared so the view is unfiltered for
                                            ' the next lookup.
                                            myDV.RowFilter = ""
                                        Else
                                            objConfig.AddConfigSettings(cPage.IDConfig, aSettings.GetAttribute("title"), aSettings.GetAttribute("name"), aSettings.GetAttribute("description"), _
                                             CInt(aSettings.GetAttribute("ctype")), aSettings.GetAttribute("avalue"), Math.Abs(CInt(aSettings.GetAttribute("release"))), _
                                             Math.Abs(CInt(aSettings.GetAttribute("required"))), 1, Me.ReturnSection(CInt(aSettings.GetAttribute("sectiontype")), _
                                             CInt(aSettings.GetAttribute("sectionid")), False), CInt(aSettings.GetAttribute("sectiontype")), CInt(aSettings.GetAttribute("sectionportalid")))
                                            If Not cSettings.ContainsKey(aSettings.GetAttribute("name")) Then
                                                cSettings.Add(aSettings.GetAttribute("name"), aSettings.GetAttribute("description"))
                                            End If
                                        End If
                                    End If
                                    stepside += 1
                                    Me.SendProgress(stepside, "Reading settings", ndeSettings.ChildNodes.Count, False)
                                Next
                            End If
                            If Not cSettings Is Nothing Then
                                For Each key As String In cSettings.Keys
                                    'add new settings to log
                                    Me.SendMsgInfo(Me, New PortalPackEventArgs("New settings override: " & key))
                                Next
                            End If

                            'import pages
                            Dim cPages As XmlElement

                            Me.SendProgress(0, "Reading pages", 1, False)
                            Dim tDS As DataSet = objConfig.GetConfigPagesDS(cPage.IDConfig)
                            If Not tDS.Tables(0) Is Nothing AndAlso tDS.Tables(0).Rows.Count > 0 Then
                                myDV = New DataView(tDS.Tables(0))
                            Else
                                myDV = Nothing
                            End If
                            cSettings = New Hashtable  ' contains all added pages that are new
                            stepside = 0
                            Dim ModuleDefID As Integer
                            If Not cPage.Pages Is Nothing AndAlso cPage.Pages.Count <> 0 Then
                                For Each cPages In cPage.Pages
                                    If Not cPages.HasAttribute("qpignore") Then
                                        'dont check tab equivalents at this time
                                        ModuleDefID = -1
                                        If cPages.HasAttribute("mdguid") Then
                                            ModuleDefID = GetModuleDefID(cPages.GetAttribute("mdguid"), _PortalID)
                                        ElseIf Not cPages.HasAttribute("moduledefid") Then
                                            ModuleDefID = -1
                                        ElseIf CInt(cPages.GetAttribute("moduledefid")) = -1 Then
                                            'do nothing
                                        ElseIf moduleHash.ContainsKey(CInt(cPages.GetAttribute("moduledefid"))) Then
                                            ModuleDefID = CInt(moduleHash.Item(CInt(cPages.GetAttribute("moduledefid"))))
                                        End If
                                        If Not myDV Is Nothing Then
                                            ' Pages are matched by name, using the same apostrophe
                                            ' doubling as the settings.
                                            myDV.RowFilter = "Name='" + cPages.GetAttribute("name").Replace("'", "''") + "'"
                                            Select Case myDV.Count
                                                Case 0
                                                    'not found add
                                                    'NOTE:  ELID no longer relates to primary element ID, but rather to secondary.  It is the secondary element key
                                                    'DONOT use the hashtable here
                                                    objConfig.AddConfigPages(cPage.IDConfig, cPages.GetAttribute("title"), cPages.GetAttribute("name"), cPages.GetAttribute("description"), _
                                                    CInt(cPages.GetAttribute("tabindex")), Me.ReturnSection("tab", CInt(cPages.GetAttribute("tabid")), 0), Me.ReturnSection(_ElementID, _
                                                    CInt(cPages.GetAttribute("elid")), True), ModuleDefID, Math.Abs(CInt(cPages.GetAttribute("release"))), 1)
                                                    If Not cSettings.ContainsKey(cPages.GetAttribute("name")) Then
                                                        cSettings.Add(cPages.GetAttribute("name"), cPages.GetAttribute("description"))
                                                    End If
                                                Case Else
                                                    ' An existing page is updated with the pack's values
                                                    ' except tabindex, which is taken from the existing
                                                    ' row so the installed ordering is kept.
                                                    objConfig.UpdateConfigPages(CInt(myDV.Item(0).Item("IDConfigPages")), cPage.IDConfig, cPages.GetAttribute("title"), cPages.GetAttribute("name"), cPages.GetAttribute("description"), _
                                                    CInt(myDV.Item(0).Item("tabindex")), Me.ReturnSection("tab", CInt(cPages.GetAttribute("tabid")), 0), Me.ReturnSection(_ElementID, _
                                                    CInt(cPages.GetAttribute("elid")), True), ModuleDefID, Math.Abs(CInt(cPages.GetAttribute("release"))), 1)
                                            End Select
                                            myDV.RowFilter = ""
                                        Else
                                            'note:  ELID no longer relates to primary element ID, but rather to secondary.  It is the secondary key
                                            objConfig.AddConfigPages(cPage.IDConfig, cPages.GetAttribute("title"), cPages.GetAttribute("name"), cPages.GetAttribute("description"), _
                                                   CInt(cPages.GetAttribute("tabindex")), Me.ReturnSection("tab", CInt(cPages.GetAttribute("tabid")), 0), Me.ReturnSection(_ElementID, _
                                                   CInt(cPages.GetAttribute("elid")), True), ModuleDefID, Math.Abs(CInt(cPages.GetAttribute("release"))), 1)
                                            If Not cSettings.ContainsKey(cPages.GetAttribute("name")) Then
                                                cSettings.Add(cPages.GetAttribute("name"), cPages.GetAttribute("description"))
                                            End If

                                        End If
                                    End If
                                    stepside += 1
                                    Me.SendProgress(stepside, "Reading pages", ndePages.ChildNodes.Count, False)
                                Next
                            End If
                            If Not cSettings Is Nothing Then
                                For Each key As String In cSettings.Keys
                                    'add new settings to log
                                    Me.SendMsgInfo(Me, New PortalPackEventArgs("New pages override: " & key))
                                Next
                            End If

                            Dim tTask As XmlElement
                            Me.SendProgress(0, "Reading tasks", 1, False)
                            'elimination of the tasks is global for the portlet.  Disabling a task is more encompassing than removing a task.
                            'use the disable task section inside update
                            Dim TDS1 As DataSet = objConfig.GetConfigTasksDS(-1)
                            If Not TDS1.Tables(0) Is Nothing AndAlso TDS1.Tables(0).Rows.Count > 0 Then
                                myDV = New DataView(TDS1.Tables(0))
                            Else
                                myDV = Nothing
                            End If

                            cSettings = New Hashtable
                            Dim configfileID As Integer
                            Dim configTaskID As Integer
                            stepside = 0
                            If Not cPage.Tasks Is Nothing AndAlso cPage.Tasks.Count <> 0 Then
                                For Each tTask In cPage.Tasks
                                    If Not tTask.HasAttribute("qpignore") Then
                                        configfileID = 0
                                        configTaskID = 0
                                        ' A task without a config file path gets configfileID 0.
                                        If tTask.HasAttribute("configfilepath") AndAlso tTask.GetAttribute("configfilepath") <> "" Then
                                            configfileID = Me.GetConfigFileID(tTask.GetAttribute("configfilepath"))
                                        End If
                                        'start by checking if it exists first (taskguid)
                                        If Not myDV Is Nothing Then
                                            myDV.RowFilter = "taskGUID='" + tTask.GetAttribute("taskguid") + "'"
                                            Select Case myDV.Count
                                                'not found add
                                                Case 0
                                                    'cache task hash based on config taskID
                                                    configTaskID = objConfig.AddConfigTasks(cPage.IDConfig, tTask.GetAttribute("title"), CInt(tTask.GetAttribute("taskid")), _
                                                     tTask.GetAttribute("interval"), tTask.GetAttribute("taskguid"), _
                                                     tTask.GetAttribute("description"), tTask.GetAttribute("assemblyname"), tTask.GetAttribute("assemblyversion"), _
                                                     tTask.GetAttribute("assemblyculture"), tTask.GetAttribute("assemblytoken"), tTask.GetAttribute("classname"), _
                                                     CInt(tTask.GetAttribute("tasktype")), CBool(tTask.GetAttribute("ignoredb")), CInt(tTask.GetAttribute("enable")), configfileID)
                                                    If Not cSettings.ContainsKey(tTask.GetAttribute("title")) Then
                                                        cSettings.Add(tTask.GetAttribute("title"), tTask.GetAttribute("description"))
                                                    End If
                                                Case Else
                                                    'leave alone
                                                    configTaskID = CInt(myDV.Item(0).Item("IDConfigTasks"))
                                                    objConfig.UpdateConfigTasks(configTaskID, cPage.IDConfig, tTask.GetAttribute("title"), CInt(tTask.GetAttribute("taskid")), _
                                                     tTask.GetAttribute("interval"), tTask.GetAttribute("taskguid"), _
                                                     tTask.GetAttribute("description"), tTask.GetAttribute("assemblyname"), tTask.GetAttribute("assemblyversion"), _
                                                     tTask.GetAttribute("assemblyculture"), tTask.GetAttribute("assemblytoken"), tTask.GetAttribute("classname"), _
                                                     CInt(tTask.GetAttribute("tasktype")), CBool(tTask.GetAttribute("ignoredb")), CInt(tTask.GetAttribute("enable")), configfileID)
                                            End Select
                                            myDV.RowFilter = ""
                                        Else
                                            configTaskID = objConfig.AddConfigTasks(cPage.IDConfig, tTask.GetAttribute("title"), CInt(tTask.GetAttribute("taskid")), _
                                             tTask.GetAttribute("interval"), tTask.GetAttribute("taskguid"), _
                                             tTask.GetAttribute("description"), tTask.GetAttribute("assemblyname"), tTask.GetAttribute("assemblyversion"), _
                                             tTask.GetAttribute("assemblyculture"), tTask.GetAttribute("assemblytoken"), tTask.GetAttribute("classname"), _
                                             CInt(tTask.GetAttribute("tasktype")), CBool(tTask.GetAttribute("ignoredb")), CInt(tTask.GetAttribute("enable")), configfileID)
                                            If Not cSettings.ContainsKey(tTask.GetAttribute("title")) Then
                                                cSettings.Add(tTask.GetAttribute("title"), tTask.GetAttribute("description"))
                                            End If
                                        End If
                                        ' The pack's srcid must be numeric, or CInt throws and the
                                        ' outer Catch ends the whole load. With a duplicate srcid
                                        ' the first mapping is kept and an error is sent.
                                        If pLinkHash.ContainsKey(CInt(tTask.GetAttribute("srcid"))) Then
                                            Me.SendMsgError(Me, New PortalPackEventArgs("Duplicate id for task:" & tTask.GetAttribute("srcid")))
                                        Else
                                            pLinkHash.Add(CInt(tTask.GetAttribute("srcid")), configTaskID)
                                        End If
                                    End If
                                    stepside += 1
                                    Me.SendProgress(stepside, "Reading tasks", ndeTasks.ChildNodes.Count, False)
                                Next
                            End If


                            If Not cSettings Is Nothing Then
                                For Each key As String In cSettings.Keys
                                    'add new settings to log
                                    Me.SendMsgInfo(Me, New PortalPackEventArgs("New task added: " & key))
                                Next
                            End If

                            Me.SendProgress(0, "Reading roles", 1, False)
                            'pre-sync roles to config specs
                            'if our config file is not set up to handle roles correctly, if not we add the role
                            Dim tRoles As XmlElement
                            Dim TDS2 As DataSet = objConfig.GetConfigRolesDS(cPage.IDConfig)
                            If Not TDS2.Tables(0) Is Nothing AndAlso TDS2.Tables(0).Rows.Count > 0 Then
                                myDV = New DataView(TDS2.Tables(0))
                            Else
                                myDV = Nothing
                            End If

                            cSettings = New Hashtable
                            stepside = 0
                            If Not cPage.Roles Is Nothing AndAlso cPage.Roles.Count <> 0 Then
                                For Each tRoles In cPage.Roles
                                    If Not tRoles.HasAttribute("qpignore") Then
                                        If Not myDV Is Nothing Then
                                            ' Roles are matched by RoleCode within this
                                            ' configuration. New codes are added and existing ones
                                            ' are updated.
                                            myDV.RowFilter = "RoleCode='" + tRoles.GetAttribute("rolecode") + "'"
                                            Select Case myDV.Count
                                                'not found add
                                                Case 0
                                                    objConfig.AddConfigRoles(cPage.IDConfig, tRoles.GetAttribute("rolecode"), tRoles.GetAttribute("rolename"), tRoles.GetAttribute("description"), 1)
                                                Case Else
                                                    'leave alone
                                                    objConfig.UpdateConfigRoles(CInt(myDV.Item(0).Item("IDConfigRoles")), cPage.IDConfig, tRoles.GetAttribute("rolecode"), tRoles.GetAttribute("rolename"), tRoles.GetAttribute("description"), 1)
                                            End Select
                                            myDV.RowFilter = ""
                                        Else
                                            objConfig.AddConfigRoles(cPage.IDConfig, tRoles.GetAttribute("rolecode"), tRoles.GetAttribute("rolename"), tRoles.GetAttribute("description"), 1)
                                        End If
                                    End If
                                    stepside += 1
                                    Me.SendProgress(stepside, "Reading roles", ndeRoles.ChildNodes.Count, False)
                                Next
                            End If
                            If Not cSettings Is Nothing Then
                                For Each key As String In cSettings.Keys
                                    'add new settings to log
                                    Me.SendMsgInfo(Me, New PortalPackEventArgs("New role added: " & key))
                                Next
                            End If

                            'sync new roles to roles system
                            Dim uDB As New UsersDB(_ConnectionString)
                            ' The role check filters every role returned by GetRolesDS(-1) on
                            ' RoleCode alone. A config role is added to this portal only when no
                            ' row with that code is found.
                            Dim roleDS As DataSet = uDB.GetRolesDS(-1)
                            If Not roleDS.Tables(0) Is Nothing AndAlso roleDS.Tables(0).Rows.Count > 0 Then
                                myDV = New DataView(roleDS.Tables(0))
                            Else
                                myDV = Nothing
                            End If
                            myDR = objConfig.GetConfigRolesSR(cPage.IDConfig)
                            Me.SendProgress(1, "Syncing roles to system", 1, False)
                            Do While myDR.Read()
                                If Not myDV Is Nothing Then

                                    'make sure this is for the correct portal
                                    'rolecode + portalid is the unique
                                    myDV.RowFilter = "RoleCode='" & myDR("RoleCode") & "'"
                                    'replace parents with the parent child key combo from the config
                                    Select Case myDV.Count
                                        Case 0
                                            'add role, regardless
                                            'the roleid is 0 for add, but that role ID has to be differentiated for the portal
                                            uDB.AddRoles(CStr(myDR("RoleCode")), CStr(myDR("RoleName")), _PortalID, CStr(myDR("Description")), 0, 1, 0, 0, "", "")
                                        Case Else
                                            'idea is to leave the Role alone
                                    End Select
                                    myDV.RowFilter = ""
                                Else
                                    uDB.AddRoles(CStr(myDR("RoleCode")), CStr(myDR("RoleName")), _PortalID, CStr(myDR("Description")), 0, 1, 0, 0, "", "")
                                End If

                            Loop

                            myDR.Close()
                        End If
                End Select
            Next

            'update task links
            'need to remap the replaced configitems - the configitem links need to be recreated for the new values (if the are indeed being replaced)
            For Each cPage In PackInfo
                Select Case cPage.ProcessConfig
                    Case -1  'import for import of task links/modules
                        'only process if we're going through with the process
                        If cPage.ProcessConfig Then
                            Dim cPages As XmlElement

                            Me.SendProgress(0, "Reading task links", 1, False)
                            'not bother with folow through on updates-just add new links
                            stepside = 0
                            If Not cPage.TaskLinks Is Nothing AndAlso cPage.TaskLinks.Count <> 0 Then
                                ' Links are walked from last to first. A parent resolves only if
                                ' it was handled earlier in this walk, meaning it sits later in
                                ' the list, and otherwise ParentID stays 0.
                                For ij As Integer = cPage.TaskLinks.Count - 1 To 0 Step -1
                                    cPages = cPage.TaskLinks(ij)
                                    If Not cPages.HasAttribute("qpignore") Then

                                        Dim setID As Integer = 0
                                        Dim TaskID As Integer = 0
                                        Dim ParentID As Integer = 0

                                        ' An unknown or non-numeric tasksrcid leaves TaskID at 0.
                                        If IsNumeric(cPages.GetAttribute("tasksrcid")) Then
                                            If pLinkHash.ContainsKey(CInt(cPages.GetAttribute("tasksrcid"))) Then
                                                TaskID = CInt(pLinkHash.Item(CInt(cPages.GetAttribute("tasksrcid"))))
                                            End If
                                        End If

                                        If IsNumeric(cPages.GetAttribute("parent")) Then
                                            ' A parent of "0" marks a top-level link, so no lookup
                                            ' is done.
                                            If cPages.GetAttribute("parent") <> "0" Then
                                                If cPagesHash.ContainsKey(CInt(cPages.GetAttribute("parent"))) Then
                                                    ParentID = CInt(cPagesHash.Item(CInt(cPages.GetAttribute("parent"))))
                                                End If
                                            End If
                                        End If
                                        ' A numeric qpreplace names an existing link to overwrite,
                                        ' and that ID is then used as this link's new ID. Without
                                        ' it a new link is added. Both set the time field to Now.
                                        If cPages.HasAttribute("qpreplace") AndAlso IsNumeric(cPages.GetAttribute("qpreplace")) Then
                                            setID = CInt(cPages.GetAttribute("qpreplace"))
                                            objConfig.UpdateConfigTaskLink(setID, _PortalID, ParentID, TaskID, _
                                                     cPages.GetAttribute("title"), CInt(cPages.GetAttribute("force")), Now, CInt(cPages.GetAttribute("enable")), cPages.GetAttribute("timeinterval"))


                                        Else
                                            'not bothering with follow through twds task link record updating for now
                                            setID = objConfig.AddConfigTaskLink(_PortalID, ParentID, TaskID, cPages.GetAttribute("title"), CInt(cPages.GetAttribute("force")), Now, CInt(cPages.GetAttribute("enable")), cPages.GetAttribute("timeinterval"))

                                        End If
                                        ' A duplicate srcid keeps the first mapping, so children
                                        ' resolve to the first link with that source ID.
                                        If cPagesHash.ContainsKey(CInt(cPages.GetAttribute("srcid"))) Then
                                            Me.SendMsgError(Me, New PortalPackEventArgs("Duplicate source id for task link:" & cPages.GetAttribute("srcid")))
                                        Else
                                            cPagesHash.Add(CInt(cPages.GetAttribute("srcid")), setID)
                                        End If

                                    End If
                                    stepside += 1
                                    Me.SendProgress(stepside, "Reading task links", ndeTaskLinks.ChildNodes.Count, False)
                                Next
                            End If

                        End If

                    Case Else
                        'do nothing at the moment
                End Select
            Next

            'the many-2-many linking tables

            If Not Me.RelinkData(False) Then
                LoadConfiguration = False
            Else
                'at the very end of load configuration, set page stuff (other stuff is query)
                If Not SetPortal() Then
                    LoadConfiguration = False
                End If
            End If


        Catch exp As Exception
            ExceptionManager.Publish(exp)
            Me.SendMsgError(Me, New PortalPackEventArgs(exp))
            LoadConfiguration = False
        End Try
    End Function
    ''' <summary>
    ''' Updates the current portal's row from the pack's portal element. MainURL, DefaultPortal,
    ''' Release, IsProtect and ptguid are kept from the existing row. The skin, face, language and
    ''' face-group IDs go through ReturnSection with the row's current value as the third argument.
    ''' If the portal row is missing, nothing is updated and the result stays True.
    ''' </summary>
    Private Function SetPortal() As Boolean
        'since we are appending to our database, we don't egg ourselves on to be too harsh
        SetPortal = True
        Try

            'update portal items
            Dim dr As SqlDataReader = objPortal.GetSinglePortal(_PortalID)
            If dr.Read() Then

                'Portals are unique by install - do not include portalguid for portalname
                If objPortal.UpdatePortal(_PortalID, ndePortal.GetAttribute("portalalias"), _
                        ndePortal.GetAttribute("portalname"), CBool(ndePortal.GetAttribute("alwaysshoweditbutton")), _
                        CStr(dr("MainURL")), ndePortal.GetAttribute("portalshort"), _
                        CBool(dr("DefaultPortal")), ndePortal.GetAttribute("description"), ndePortal.GetAttribute("terms"), _
                        dr("Release"), dr("IsProtect"), ndePortal.GetAttribute("authorizedviewroles"), _
                        ReturnSection("skins", CInt(ndePortal.GetAttribute("skinsid")), dr("skinsid")), ReturnSection("faces", _
                        CInt(ndePortal.GetAttribute("facesid")), dr("facesid")), CInt(ndePortal.GetAttribute("isskinable")), CInt(ndePortal.GetAttribute("isfacable")), _
                        Me.ReturnSection("language", CInt(ndePortal.GetAttribute("languageid")), dr("languageid")), ReturnSection("facegroups", CInt(ndePortal.GetAttribute("facegroupsid")), dr("facegroupsid")), dr("ptguid"), CInt(ndePortal.GetAttribute("pmajor")), CInt(ndePortal.GetAttribute("pminor")), CInt(ndePortal.GetAttribute("prev")), ndePortal.GetAttribute("iconportal")) = False Then

                    SetPortal = False
                End If

            End If
            dr.Close()

        Catch exp As Exception
            SetPortal = False
            ExceptionManager.Publish(exp)
            Me.SendMsgError(Me, New PortalPackEventArgs(exp))
        End Try

    End Function
    ''' <summary>
    ''' Rewrites stored foreign keys to the new IDs recorded during loading. For every config table
    ''' with Clone other than -1 and a positive Release, each field link row names the source column
    ''' to change, and the row's CloneType selects how the new value is found. ExportLinking first
    ''' dumps the current map to a file. A failed update marks the result False but the scan
    ''' continues.
    ''' </summary>
    Private Function RelinkData(ByVal DeleteSet As Boolean) As Boolean
        Dim myDR As SqlDataReader
        Dim myDR2 As SqlDataReader
        Dim myString As String

        RelinkData = True
        Try

            Dim myDS As DataSet
            Dim myrow As DataRowView
            Dim myDS2 As DataSet
            Dim myrow2 As DataRowView
            Dim myDV2 As DataView
            Dim c As ConfigDB = objConfig
            myDS = c.GetConfigTablesDS(-1)
            'replace expired connections with old connections.  This could be done during the reading
            'section, but the multiplexing of nums ander the attached ID's would inhibit rigourous error
            'checking.  But just to be sure this database is shut down, if it hasn't already been called.
            Me.ExportLinking(DeleteSet, myDS)
            Dim levelCounter As Integer = 0
            Dim myView As New DataView(myDS.Tables(0))
            For Each myrow In myView

                levelCounter += 1
                ' Tables with Clone -1, or with a Release of 0 or below, are not relinked.
                If myrow("Clone") <> -1 And myrow("Release") > 0 Then
                    'not a related to config
                    myDS2 = c.GetConfigTableFieldIDsDS(myrow("IDConfigTables"))
                    myDV2 = New DataView(myDS2.Tables(0))
                    For Each myrow2 In myDV2
                        ' When source and target tables differ, the target row must be fetched
                        ' separately. The Else branch handles links within one table, where the
                        ' same row already holds the target column.
                        If myrow2("SourceTable") <> myrow2("TargetTable") Then
                            If myrow2("SourceField") <> myrow2("LinkField") Then
                                ' When SourceField and LinkField are the same column it is
                                ' selected only once.
                                myString = "SELECT " & myrow2("SourceField") & ", " & myrow2("LinkField") & ", " & myrow2("PrimaryField") & " FROM " & myrow2("SourceTable")
                            Else
                                myString = "SELECT " & myrow2("SourceField") & ", " & myrow2("PrimaryField") & " FROM " & myrow2("SourceTable")
                            End If

                            myDR = objConfig.GetSQLPassThroughSR(myString)
                            If Not myDR Is Nothing AndAlso myDR.HasRows Then
                                Do While myDR.Read()
                                    ' CloneType 0 maps the LinkField value through the field's own
                                    ' config table and skips the target lookup. For example, link
                                    ' value 5 is checked with IsInSection, and if ReturnSection
                                    ' gives 42 the row becomes "SET SourceField = 42" for its
                                    ' primary key.
                                    If myrow2("CloneType") = 0 Then
                                        If Me.IsInSection(myrow2("ConfigTablesID"), myDR(myrow2("LinkField")), True) Then
                                            myString = "UPDATE " & myrow2("SourceTable") & " SET " _
                                                & myrow2("SourceField") & " = " & Me.ReturnSection(myrow2("ConfigTablesID"), CInt(myDR(myrow2("LinkField")))) & " WHERE " & myrow2("PrimaryField") & " = " _
                                                & myDR(myrow2("PrimaryField"))
                                            If Not objConfig.GetSQLPassThroughNoQuery(myString) Then
                                                Me.SendMsgError(Me, New PortalPackEventArgs("SQLPassThrough failed"))
                                                RelinkData = False
                                            End If
                                        End If
                                        Continue Do
                                    End If

                                    ' The target row is found by the link value. Its TargetField
                                    ' decides which section the source value is mapped through.
                                    myString = "SELECT " & myrow2("TargetField") & " FROM " & myrow2("TargetTable") & " WHERE " & myrow2("TargetPrimary") & " = " & myDR(myrow2("LinkField"))
                                    myDR2 = objConfig.GetSQLPassThroughSR(myString)

                                    ' If no target row exists the source row is left unchanged,
                                    ' and levelCounter is reset to 0, which only affects the
                                    ' progress display.
                                    If Not myDR2 Is Nothing AndAlso myDR2.Read Then
                                        Select Case myrow2("CloneType")
                                            Case 1
                                                'do nothing
                                            Case 7 'looking for page hierarchy, does not use old pages anymore
                                                ' CloneType 7 uses the target row's TargetField
                                                ' value as the section type, so each row can map
                                                ' through a different table.
                                                If Me.IsInSection(myDR2(myrow2("TargetField")), myDR(myrow2("SourceField")), True) Then
                                                    myString = "UPDATE " & myrow2("SourceTable") & " SET " _
                                                          & myrow2("SourceField") & " = " & Me.ReturnSection(myDR2(myrow2("TargetField")), CInt(myDR(myrow2("SourceField")))) & " WHERE " & myrow2("PrimaryField") & " = " _
                                                          & myDR(myrow2("PrimaryField"))

                                                    If Not objConfig.GetSQLPassThroughNoQuery(myString) Then
                                                        Me.SendMsgError(Me, New PortalPackEventArgs("SQLPassThrough failed"))
                                                        RelinkData = False
                                                    End If
                                                End If

                                            Case 2
                                                ' CloneType 2 follows the same path as 7 but calls
                                                ' IsInSection with False as its third argument.
                                                If Me.IsInSection(myDR2(myrow2("TargetField")), myDR(myrow2("SourceField")), False) Then
                                                    myString = "UPDATE " & myrow2("SourceTable") & " SET " _
                                                        & myrow2("SourceField") & " = " & Me.ReturnSection(CInt(myDR2(myrow2("TargetField"))), CInt(myDR(myrow2("SourceField")))) & " WHERE " & myrow2("PrimaryField") & " = " _
                                                        & myDR(myrow2("PrimaryField"))

                                                    If Not objConfig.GetSQLPassThroughNoQuery(myString) Then
                                                        Me.SendMsgError(Me, New PortalPackEventArgs("SQLPassThrough failed"))
                                                        RelinkData = False
                                                    End If
                                                End If
                                            Case Else '3,4,5
                                                ' The remaining clone types map the source value
                                                ' through the field's own ConfigTablesID, whatever
                                                ' the target row holds.
                                                If Me.IsInSection(myrow2("ConfigTablesID"), myDR(myrow2("SourceField")), True) Then
                                                    myString = "UPDATE " & myrow2("SourceTable") & " SET " _
                                                      & myrow2("SourceField") & " = " & Me.ReturnSection(CInt(myrow2("ConfigTablesID")), CInt(myDR(myrow2("SourceField")))) & " WHERE " & myrow2("PrimaryField") & " = " _
                                                      & myDR(myrow2("PrimaryField"))
                                                    If Not objConfig.GetSQLPassThroughNoQuery(myString) Then
                                                        Me.SendMsgError(Me, New PortalPackEventArgs("SQLPassThrough failed"))
                                                        RelinkData = False
                                                    End If
                                                End If

                                        End Select
                                    Else
                                        levelCounter = 0
                                    End If
                                    If Not myDR2 Is Nothing Then
                                        myDR2.Close()
                                    End If

                                Loop
                            End If
                            If Not myDR Is Nothing Then
                                myDR.Close()
                            End If
                        Else
                            'skip if the source and targets are to be relinked through a seperate field primary to target
                            myString = "SELECT " & myrow2("SourceField") & ", " & myrow2("PrimaryField") & ", " & myrow2("TargetField") & " FROM " & myrow2("SourceTable")

                            myDR = objConfig.GetSQLPassThroughSR(myString)

                            If Not myDR Is Nothing AndAlso myDR.HasRows Then
                                Do While myDR.Read()
                                    Select Case myrow2("CloneType")
                                        Case 1
                                            'do nothing
                                        Case 7 'looking for page hierarchy, does not use old pages anymore
                                            If Me.IsInSection(myDR(myrow2("TargetField")), myDR(myrow2("SourceField")), True) Then
                                                myString = "UPDATE " & myrow2("SourceTable") & " SET " _
                                                 & myrow2("SourceField") & " = " & Me.ReturnSection(myDR(myrow2("TargetField")), CInt(myDR(myrow2("SourceField")))) & " WHERE " & myrow2("PrimaryField") & " = " _
                                                 & myDR(myrow2("PrimaryField"))

                                                If Not objConfig.GetSQLPassThroughNoQuery(myString) Then
                                                    Me.SendMsgError(Me, New PortalPackEventArgs("SQLPassThrough failed"))
                                                    RelinkData = False
                                                End If
                                            End If
                                        Case 2
                                            If Me.IsInSection(myDR(myrow2("TargetField")), myDR(myrow2("SourceField")), False) Then
                                                myString = "UPDATE " & myrow2("SourceTable") & " SET " _
                                                      & myrow2("SourceField") & " = " & Me.ReturnSection(CInt(myDR(myrow2("TargetField"))), CInt(myDR(myrow2("SourceField")))) & " WHERE " & myrow2("PrimaryField") & " = " _
                                                      & myDR(myrow2("PrimaryField"))

                                                If Not objConfig.GetSQLPassThroughNoQuery(myString) Then
                                                    Me.SendMsgError(Me, New PortalPackEventArgs("SQLPassThrough failed"))
                                                    RelinkData = False
                                                End If
                                            End If
                                        Case Else '3,4,5
                                            If Me.IsInSection(myrow2("ConfigTablesID"), myDR(myrow2("SourceField")), True) Then


                                                myString = "UPDATE " & myrow2("SourceTable") & " SET " _
                                          & myrow2("SourceField") & " = " & Me.ReturnSection(CInt(myrow2("ConfigTablesID")), CInt(myDR(myrow2("SourceField")))) & " WHERE " & myrow2("PrimaryField") & " = " _
                                          & myDR(myrow2("PrimaryField"))
                                                If Not objConfig.GetSQLPassThroughNoQuery(myString) Then
                                                    Me.SendMsgError(Me, New PortalPackEventArgs("SQLPassThrough failed"))
                                                    RelinkData = False
                                                End If
                                            End If
                                    End Select
                                Loop

                            End If
                            If Not myDR Is Nothing Then
                                myDR.Close()
                            End If
                        End If

                    Next
                End If

                ' Progress is sent once per config table, using levelCounter as the position.
                Me.SendProgress(levelCounter, "Linking " & myrow("Title") & " table...", myView.Count)
            Next

        Catch exp As Exception
            ExceptionManager.Publish(exp)
            Me.SendMsgError(Me, New PortalPackEventArgs(exp))
            RelinkData = False
        End Try
    End Function
    ''' <summary>
    ''' Writes a text dump of _TableHash to WebDirectory. Each entry prints its key, with the config
    ''' table name when dsNames has a matching IDConfigTables, then one line per old and new ID
    ''' pair, then a dashed separator. CreateText replaces any earlier file. A Nothing dsNames
    ''' throws at once, and the exception is only published and reported.
    ''' </summary>
    Private Sub ExportLinking(Optional ByVal DeleteSet As Boolean = False, Optional ByVal dsNames As DataSet = Nothing)
        Try
            'write down template of linking~configtables
            'create dataview of config tables
            Dim dv As New DataView(dsNames.Tables(0))
            Dim sb As New System.Text.StringBuilder
            Dim dse As DictionaryEntry
            Dim ele As DictionaryEntry
            For Each dse In _TableHash
                dv.RowFilter = "IDConfigTables=" & dse.Key
                If dv.Count > 0 Then
                    ' For example, key 12 for the table named elements is written as "(12
                    ' )elements".
                    sb.Append("(" & dse.Key & " )" & dv(0).Item("Name") & vbCrLf)
                Else
                    sb.Append(dse.Key & vbCrLf)
                End If
                dv.RowFilter = ""
                ' Each value must be Nothing or a dictionary, because its items are read as
                ' DictionaryEntry pairs of old key and new ID.
                If dse.Value Is Nothing Then
                    sb.Append(vbTab & "Blank set" & vbCrLf)
                Else
                    For Each ele In dse.Value
                        sb.Append(vbTab & "Old ID:" & ele.Key & vbTab & "New ID:" & ele.Value & vbCrLf)
                    Next
                End If
                sb.Append("----------------------------------" & vbCrLf)

            Next
            Dim sw As StreamWriter
            If DeleteSet Then
                ' WebDirectory is concatenated directly, so it must end with a path separator.
                sw = System.IO.File.CreateText(Me.WebDirectory & "oldLinker.txt")
            Else
                sw = System.IO.File.CreateText(Me.WebDirectory & "newLinker.txt")
            End If
            sw.Write(sb.ToString)
            sw.Close()


        Catch exp As Exception
            ExceptionManager.Publish(exp)
            Me.SendMsgError(Me, New PortalPackEventArgs(exp))
        End Try
    End Sub
    ''' <summary>
    ''' Returns the config file ID for a path, or 0 after an exception has been published and
    ''' reported.
    ''' </summary>
    Private Function GetConfigFileID(ByVal filePath As String) As Integer
        Try
            Dim myDB As New ConfigDB(_ConnectionString)
            Return myDB.GetConfigFileByPath(filePath)
        Catch exp As Exception
            ExceptionManager.Publish(exp)
            Me.SendMsgError(Me, New PortalPackEventArgs(exp))
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Returns the IDModuleDef of the first row for this mdguid whose PortalID equals the given
    ''' portal. It returns -1 when no row matches or on any error.
    ''' </summary>
    Private Function GetModuleDefID(ByVal mdguid As String, ByVal PortalID As Integer) As Integer
        GetModuleDefID = -1
        Dim myDC As SqlDataReader
        Try

            Dim myDB As New ModulesDB(_ConnectionString)
            myDC = myDB.GetSingleModuleDef(mdguid)
            ' A Nothing reader throws here, and the Catch turns that into -1.
            If myDC.HasRows Then
                Do While myDC.Read
                    If myDC.Item("PortalID") = PortalID Then
                        GetModuleDefID = CInt(myDC.Item("IDModuleDef"))
                        Exit Do
                    End If
                Loop
            End If

            If Not myDC Is Nothing Then
                myDC.Close()
            End If
        Catch exp As Exception
            GetModuleDefID = -1
            ExceptionManager.Publish(exp)
            Me.SendMsgError(Me, New PortalPackEventArgs(exp))
        End Try
    End Function
    'overload fuction if object is missing from the module def section
    Private Function GetModuleDefID(ByVal qpguid As String, ByVal desktopsrc As String) As Integer
        ' Finds the configuration of this portal whose qpguid matches, then the module definition
        ' of that configuration with the given DesktopSrc. It returns -1 for empty arguments, for
        ' a missing configuration or definition (each sent as info), and for errors.
        GetModuleDefID = -1
        Try
            If qpguid Is Nothing OrElse qpguid.Length = 0 OrElse desktopsrc Is Nothing OrElse desktopsrc.Length = 0 Then
                Return -1
            End If

            Dim myMDDV As DataView
            Dim myConfig As Integer = -1
            Dim myDC As SqlDataReader
            myDC = objConfig.GetConfigSR(_PortalID, True)
            If myDC.HasRows Then
                Do While myDC.Read
                    If myDC.Item("qpguid") = qpguid Then
                        myConfig = CInt(myDC.Item("IDConfig"))
                        Exit Do
                    End If
                Loop
            End If

            If myConfig <> -1 Then

                Dim myMDDS As DataSet
                Dim myModuleDB As New ModulesDB(_ConnectionString)
                myMDDS = myModuleDB.GetModuleDefDS(-1, _PortalID, True)
                If Not myMDDS.Tables(0) Is Nothing AndAlso myMDDS.Tables(0).Rows.Count > 0 Then
                    myMDDV = New DataView(myMDDS.Tables(0))
                Else
                    myMDDV = Nothing
                End If

                If Not myMDDV Is Nothing Then
                    ' The filter combines the config ID with the DesktopSrc text quoted in
                    ' apostrophes. When several definitions match, the first in view order is
                    ' used.
                    myMDDV.RowFilter = "ConfigID=" & myConfig & " AND DesktopSrc='" & desktopsrc & "'"

                    Select Case myMDDV.Count
                        Case 0
                            Me.SendMsgInfo(Me, New PortalPackEventArgs("Module Definition not found for DesktopSrc:" & desktopsrc))
                        Case Else
                            GetModuleDefID = CInt(myMDDV.Item(0).Item("IDModuleDef"))

                    End Select
                    myMDDV.RowFilter = ""
                Else
                    Me.SendMsgInfo(Me, New PortalPackEventArgs("Module Definition not found for DesktopSrc:" & desktopsrc))

                End If

            Else
                Me.SendMsgInfo(Me, New PortalPackEventArgs("Configuration not found for DesktopSrc:" & desktopsrc))
            End If

        Catch exp As Exception
            Me.SendMsgError(Me, New PortalPackEventArgs(exp))
            'record error
        End Try
    End Function
    ''' <summary>
    ''' Prepares an install. It reads the pack's configuration file unless SkipRead is set, looks up
    ''' the "elements" table ID, and fills the sections. It then decides for each ConfigItem whether
    ''' it is already installed, and for installed ones marks problem page, task and task-link nodes
    ''' with an "error" attribute. It returns False when reading the configuration fails or one of
    ''' the checks throws, and True otherwise.
    ''' </summary>
    Function Analysize(ByVal tConfigurationList As ConfigurationList, Optional ByVal filename As String = "", Optional ByVal SkipRead As Boolean = False) As Boolean
        Dim myConfigItem As ConfigItem

        Dim myDR As SqlDataReader
        Dim myDV As DataView
        Dim AnalysisFail As Boolean = True
        _Conflict = False
        Me.ConfigurationList = tConfigurationList
        If SkipRead Then

        Else
            If filename.Length = 0 Then
                ' Without a file name, config.xml in the install directory is read.
                filename = _InstallDirectory & "config.xml"
            Else
                'do nothing presently
            End If

            'read the config file
            If Not Me.ReadConfiguration(filename) Then
                Return False
            End If
        End If

        SetConnection(True)
        'get elements tableid
        _ElementID = objConfig.GetConfigTablesID("elements")
        FillSections()  'new section matcher


        For Each myConfigItem In PackInfo

            'BEGIN FIRST LEVEL VERIFICATION - VERIFY WHETHER DATA HAS BEEN SUCCESSFULLY ADDED, AND DOUBLE CHECK TO MAKE SURE
            'TO UPDATE IT INSTEAD OF ADDING it.

            Select Case myConfigItem.ProcessConfig
                ' Both -2 and -1 enter this block. Only -2 is resolved against the database, while
                ' -1 goes straight to the checks below.
                Case -2, -1

                    Select Case myConfigItem.ProcessConfig
                        Case -2
                            'NORMAL PROCESS

                            Try
                                myDR = objConfig.GetConfigSR(_PortalID, True)

                                'only checks config information
                                If Not myDR Is Nothing AndAlso myDR.HasRows Then
                                    Do While myDR.Read
                                        ' Rows are compared in reader order and the first qpGUID
                                        ' match decides. For example, with an installed 2.1: a
                                        ' pack 2.1 gives -1 by exact version, a pack 2.3 gives -1
                                        ' because installed major 2 is at least 2, and a pack 3.0
                                        ' gives 0. An unmatched qpGUID keeps -2.
                                        If (myDR("qpGUID") = myConfigItem.qpGUID AndAlso myDR("cMajor") = myConfigItem.Major) _
                                        And myDR("cMinor") = myConfigItem.Minor Then
                                            myConfigItem.IDConfig = myDR("IDConfig")
                                            myConfigItem.MasterID = myDR("MasterConfigID")
                                            myConfigItem.ProcessConfig = -1
                                            Exit Do
                                        ElseIf myDR("qpGUID") = myConfigItem.qpGUID AndAlso myDR("cMajor") >= myConfigItem.Major Then
                                            'config installed is the same or newer than what this file has
                                            myConfigItem.IDConfig = myDR("IDConfig")
                                            myConfigItem.MasterID = myDR("MasterConfigID")
                                            myConfigItem.ProcessConfig = -1
                                            Exit Do
                                        ElseIf myDR("qpGUID") = myConfigItem.qpGUID Then
                                            myConfigItem.IDConfig = myDR("IDConfig")
                                            myConfigItem.MasterID = myDR("MasterConfigID")
                                            myConfigItem.ProcessConfig = 0
                                            Exit Do
                                        End If
                                    Loop
                                End If
                                If Not myDR Is Nothing Then
                                    myDR.Close()
                                End If
                            Catch exp As Exception
                                ' A failed lookup is only published. The item keeps ProcessConfig
                                ' -2, and analysis continues.
                                ExceptionManager.Publish(exp)
                            End Try
                        Case Else
                            'do nothing
                    End Select
                    'fall through

                    If myConfigItem.ProcessConfig = -1 Then
                        Try
                            'check for page
                            Me.SendProgress(1, "Reading pages", 3, False)
                            ' These checks read the pack-wide ndePages, ndeTasks and ndeTaskLinks
                            ' nodes, not the item's own lists, so each -1 configuration repeats
                            ' them over the same nodes.
                            If Not ndePages Is Nothing AndAlso ndePages.ChildNodes.Count <> 0 Then
                                For Each myPages As XmlElement In ndePages.ChildNodes
                                    Dim mdid As Integer = -1
                                    If myPages.HasAttribute("mdguid") And Not myPages.HasAttribute("qpignore") Then
                                        mdid = GetModuleDefID(myPages.GetAttribute("mdguid"), _PortalID)
                                        If mdid = -1 Then
                                            ' Problems are recorded as an "error" attribute on the
                                            ' XML node for the caller to show. They do not make
                                            ' the analysis fail.
                                            myPages.SetAttribute("error", "ModuleDefID not found in system - this is a warning")
                                        End If
                                    End If
                                Next
                            End If
                        Catch exp As Exception
                            ExceptionManager.Publish(exp)
                            Me.SendMsgError(Me, New PortalPackEventArgs(exp))
                            Return False
                        End Try
                        Dim mydds As DataSet
                        Try
                            'check for tasks
                            Me.SendProgress(2, "Reading tasks", 3, False)
                            If Not ndeTasks Is Nothing AndAlso ndeTasks.ChildNodes.Count <> 0 Then
                                mydds = objConfig.GetConfigTasksDS(-1)
                                If Not mydds.Tables(0) Is Nothing AndAlso mydds.Tables(0).Rows.Count > 0 Then
                                    myDV = New DataView(mydds.Tables(0))
                                Else
                                    myDV = Nothing
                                End If

                                If Not myDV Is Nothing Then
                                    For Each myTasks As XmlElement In ndeTasks.ChildNodes
                                        ' Ignored nodes and nodes with qpreplace, which are meant
                                        ' to overwrite existing rows, are not checked for
                                        ' duplicates.
                                        If Not myTasks.HasAttribute("qpignore") And Not myTasks.HasAttribute("qpreplace") Then
                                            myDV.RowFilter = "taskGUID='" & myTasks.GetAttribute("taskguid") & "'"

                                            ' An existing taskGUID is flagged unless the Upgrade
                                            ' property is set.
                                            If myDV.Count > 0 AndAlso Not _Upgrade Then
                                                myTasks.SetAttribute("error", "Task already exists in system")
                                            End If
                                            myDV.RowFilter = ""
                                        End If
                                    Next
                                End If
                            End If

                        Catch exp As Exception
                            ExceptionManager.Publish(exp)
                            Me.SendMsgError(Me, New PortalPackEventArgs(exp))
                            Return False
                        End Try

                        ' check for task links
                        Dim mydds2 As DataSet
                        Try
                            'check for task links
                            Me.SendProgress(3, "Reading task links", 3, False)
                            If Not ndeTaskLinks Is Nothing AndAlso ndeTaskLinks.ChildNodes.Count <> 0 Then
                                ' Existing task links of this portal are loaded and compared with
                                ' the pack's links by taskGUID.
                                mydds2 = objConfig.GetConfigTaskLinkDS(_PortalID, 0, True)
                                If Not mydds2.Tables(0) Is Nothing AndAlso mydds2.Tables(0).Rows.Count > 0 Then
                                    myDV = New DataView(mydds2.Tables(0))
                                Else
                                    myDV = Nothing
                                End If

                                If Not myDV Is Nothing Then
                                    For Each myTasks As XmlElement In ndeTaskLinks.ChildNodes
                                        If Not myTasks.HasAttribute("qpignore") And Not myTasks.HasAttribute("qpreplace") Then
                                            myDV.RowFilter = "taskGUID='" & myTasks.GetAttribute("taskguid") & "'"

                                            If myDV.Count > 0 Then
                                                myTasks.SetAttribute("error", "Top level task chain already exists in system")
                                            End If
                                            myDV.RowFilter = ""
                                        End If
                                    Next
                                End If
                            End If

                        Catch exp As Exception
                            ExceptionManager.Publish(exp)
                            Me.SendMsgError(Me, New PortalPackEventArgs(exp))
                            Return False
                        End Try

                    End If
            End Select

        Next

        ' AnalysisFail starts True and is not changed, so reaching this line returns True.
        Return AnalysisFail
    End Function

    ''' <summary>
    ''' Declared WithEvents so the ItemProgression handler below turns the archive copy's per-item
    ''' progress into SendProgress calls.
    ''' </summary>
    Private WithEvents fiEvents As New Xceed.FileSystem.FileSystemEvents

    ''' <summary>
    ''' Extracts the pack archive at _PortalPack into _InstallDirectory. It first copies the files
    ''' through the ZipArchive with fiEvents attached for progress, then runs QuickZip.Unzip, with
    ''' the password when one is set. It returns True only when both finish, and otherwise the
    ''' default False after the error is published and reported.
    ''' </summary>
    Function UnzipContents() As Boolean
        'Set up unzip information
        Dim myPack As Xceed.Zip.ZipArchive
        Dim tFolder As Xceed.FileSystem.DiskFolder
        Try


            myPack = New Xceed.Zip.ZipArchive(New Xceed.FileSystem.DiskFile(Me._PortalPack))
            tFolder = New Xceed.FileSystem.DiskFolder(Me._InstallDirectory)
            ' Files are decrypted with _Password, and the same password is handed to QuickZip when
            ' it is not empty.
            myPack.DefaultDecryptionPassword = Me._Password

            myPack.CopyFilesTo(Me.fiEvents, True, tFolder, True, True, "*")
            If _Password.Length <> 0 Then
                Xceed.Zip.QuickZip.Unzip(Me._PortalPack, Me._InstallDirectory, Me._Password, True, True, True, "*")
            Else
                Xceed.Zip.QuickZip.Unzip(Me._PortalPack, Me._InstallDirectory, True, True, True, "*")
            End If

            UnzipContents = True
        Catch exp As Exception
            ExceptionManager.Publish(exp)
            Me.SendMsgError(Me, New PortalPackEventArgs(exp))
        Finally
            ' The cleanup progress message is sent whether or not extraction succeeded.
            Me.SendProgress(1, "Cleaning up temp files from unpacking", 1, False)
            myPack = Nothing
            tFolder = Nothing
        End Try
    End Function

    Private Sub fiEvents_ItemProgression(ByVal sender As Object, ByVal e As Xceed.FileSystem.ItemProgressionEventArgs) Handles fiEvents.ItemProgression
        ' Uses the overall processed and total item counts, so the bar covers the whole archive
        ' rather than the current file.
        Me.SendProgress(CInt(e.AllItems.Processed), "Unpacking files...", CInt(e.AllItems.Total), False)
    End Sub

    ''' <summary>
    ''' Forwards the base class's password request through this class's shadowing event. Because
    ''' tPassword is passed ByRef, a password set by a subscriber returns to the base class.
    ''' </summary>
    Private Sub UnpackLibrary_AskPassword(ByRef tPassword As String, ByVal Attempts As Integer) Handles MyBase.AskPassword
        RaiseEvent AskPassword(tPassword, Attempts)
    End Sub



End Class
End Namespace
