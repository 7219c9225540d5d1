' Compares a table's stored field configuration with an incoming XML field description, lists the
' conflicts, and drives a rebuild of the table. LoadTable must run first. It fills the old-field
' grid and aOld from the config database and the new-field grid from the XML, builds aNew (the
' field mapping), and notes the primary key on each side. The user can relink mappings by
' activating rows in the new-field grid and then press the Alter status bar button. Alter settles
' a target table name and hands the mappings and key names to an AlterStateMachine. That machine
' reports back through Finished, SetProgress and SetResponse, which this form routes to its status
' bar, while InState blocks the status bar buttons.
Option Explicit On 

Imports beldaVan.pipeline
Imports beldaVan.NordeFen.Alter
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Public Class TableConflict

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Set True by LoadTable when any XML field carries an error or qpalter attribute, when a
    ''' released field has no match in the old configuration, or when LoadTable throws.
    ''' </summary>
    Public Property HasIssues() As Boolean = False

#Region "   Move Field    "

    ''' <summary>
    ''' WithEvents lets the Finished, SetProgress and SetResponse handlers at the end of the class
    ''' bind to whichever machine Alter creates; each Alter call makes a new instance.
    ''' </summary>
    Private WithEvents alterTable As AlterStateMachine
#End Region
    ''' <summary>
    ''' Must be assigned before LoadTable or Alter run. LoadTable uses it to check whether a field
    ''' exists, and Alter uses it to build the temp table and sync fields.
    ''' </summary>
    Public WithEvents Configuration As beldaVan.NordeFen.UnPack.UnpackLibrary
#Region " Properties "

    ''' <summary>
    ''' Primary key column names for the old (config database) and new (XML) structures. LoadTable
    ''' fills them, and Alter asks the user for oldIDField if it is still empty.
    ''' </summary>
    Private oldIDField As String = ""
    Private newIDField As String = ""

    ''' <summary>
    ''' One-shot timer, created lazily by SetCaptionBar, that clears the status panel four seconds
    ''' after the latest message.
    ''' </summary>
    Private WithEvents _Timer As System.Timers.Timer
    Private Tablename As String = ""
    ''' <summary>
    ''' Reset to False by LoadTable. While True, activating a new-field row does nothing; the value
    ''' is also passed to the AlterStateMachine.
    ''' </summary>
    Private IgnoreCommands As Boolean = False
    ''' <summary>
    ''' Created only when LoadTable gets a ConfigTableID other than -1; Alter uses it to look up the
    ''' table's config ID.
    ''' </summary>
    Private objConfig As beldaVan.Data.ConfigDB
#End Region
    ''' <summary>
    ''' Returns True when both sources were read. On any exception it publishes it, sets HasIssues
    ''' and falls out of the Catch, so the Function returns the Boolean default, False.
    ''' </summary>
    Friend Function LoadTable(ByVal ndeTables As System.Xml.XmlElement, ByVal ConfigTableID As Integer, ByVal ConnectionString As String) As Boolean
        '-----
        'Purpose:   To load the Current Table Structures
        '-----
        Try

            lsvNewField.Items.Clear()
            lsvFields.Items.Clear()
            lsvError.Items.Clear()
            IgnoreCommands = False
            Me.HasIssues = False
            ' Tablename is used later for the field-existence check, for the temp table name and
            ' for the config ID lookup.
            Tablename = ndeTables.GetAttribute("name")
            Me.Text = Me.Text & " (" & Tablename & ")"

            ' -1 means no stored configuration: the old-field grid is hidden, the Close button is
            ' labelled Close (which returns Cancel) and Alter is hidden, so Alter cannot be
            ' started without objConfig.
            If ConfigTableID <> -1 Then

                objConfig = New beldaVan.Data.ConfigDB(ConnectionString)
                Dim drConfig As SqlClient.SqlDataReader = objConfig.GetConfigFieldsSR(ConfigTableID)
                ' The Finally closes the reader even if a row conversion throws, before the outer
                ' Catch runs.
                Try
                Dim aList As ListViewItem
                Dim aSubItem As ListViewItem.ListViewSubItem
                While drConfig.Read
                    ' Only released config fields enter aOld and the grid. Not applies to the
                    ' whole comparison, so any nonzero Release counts.
                    If Not drConfig.Item("Release") = 0 Then
                        aList = New ListViewItem(CStr(drConfig.Item("Name")))
                        ' aOld keys are field names and its values are upper-cased SqlDbType
                        ' names: an fdType that casts to SqlDbType.VarChar stores VARCHAR, while
                        ' the grid shows VarChar. Hashtable.Add throws on a duplicate name, which
                        ' ends the load through the outer Catch.
                        aOld.Add(CStr(drConfig.Item("Name")), CType(CInt(drConfig.Item("fdType")), SqlDbType).ToString.ToUpper)
                        aSubItem = New ListViewItem.ListViewSubItem(aList, CStr(drConfig.Item("fdSort")))
                        aList.SubItems.Add(aSubItem)
                        aSubItem = New ListViewItem.ListViewSubItem(aList, CType(CInt(drConfig.Item("fdType")), SqlDbType).ToString)
                        aList.SubItems.Add(aSubItem)
                        aSubItem = New ListViewItem.ListViewSubItem(aList, CStr(drConfig.Item("fdSize")))
                        aList.SubItems.Add(aSubItem)
                        aSubItem = New ListViewItem.ListViewSubItem(aList, CStr(drConfig.Item("fdPrimary")))
                        aList.SubItems.Add(aSubItem)
                        aSubItem = New ListViewItem.ListViewSubItem(aList, CStr(drConfig.Item("fdNull")))
                        aList.SubItems.Add(aSubItem)
                        aSubItem = New ListViewItem.ListViewSubItem(aList, CStr(drConfig.Item("fdIdentity")))
                        aList.SubItems.Add(aSubItem)
                        aSubItem = New ListViewItem.ListViewSubItem(aList, CStr(drConfig.Item("fdSeed")))
                        aList.SubItems.Add(aSubItem)
                        aSubItem = New ListViewItem.ListViewSubItem(aList, CStr(drConfig.Item("fdCollate")))
                        aList.SubItems.Add(aSubItem)
                        aSubItem = New ListViewItem.ListViewSubItem(aList, CStr(drConfig.Item("fdDefault")))
                        aList.SubItems.Add(aSubItem)
                        ' ConfigFieldsID lands in the last column, headed F Key in
                        ' TableConflict_Load.
                        aSubItem = New ListViewItem.ListViewSubItem(aList, CStr(drConfig.Item("ConfigFieldsID")))
                        aList.SubItems.Add(aSubItem)
                        lsvFields.Items.Add(aList)
                        ' Every primary row overwrites oldIDField, so with several primary rows
                        ' the last one read wins.
                        If Not drConfig.Item("fdPrimary") = 0 Then oldIDField = CStr(drConfig.Item("Name"))
                    End If
                End While
                Finally
                drConfig.Close()
                End Try

            Else
                lsvFields.Visible = False
                sbMain.Panels("Close").Text = "Close"
                sbMain.Panels("Alter").Visible = False
            End If
            If Not ndeTables Is Nothing Then
                If ndeTables.ChildNodes.Count <> 0 Then
                    ' Each child element is one field of the incoming structure. Released fields
                    ' become rows of lsvNewField; unreleased ones only redirect an existing
                    ' mapping, so they must come after the released field they point at.
                    For Each ndeTable As System.Xml.XmlElement In ndeTables.ChildNodes
                        Dim aList As ListViewItem
                        aList = New ListViewItem(ndeTable.GetAttribute("name"))
                        Dim aSubItem As ListViewItem.ListViewSubItem
                        ' The error attribute takes precedence: a field with both error and
                        ' qpalter is logged once, as Error, in red.
                        If ndeTable.HasAttribute("error") Then
                            AddError("Error", ndeTable.GetAttribute("error"))
                            aList.ForeColor = Color.Red
                            HasIssues = True
                        ElseIf ndeTable.HasAttribute("qpalter") Then
                            AddError("Alter", ndeTable.GetAttribute("qpalter"))
                            aList.ForeColor = Color.Blue
                            HasIssues = True
                        End If
                        ' Both release and primary rely on implicit Integer-to-Boolean conversion,
                        ' so any nonzero number is true and non-numeric text is false.
                        If IsNumeric(ndeTable.GetAttribute("release")) AndAlso CInt(ndeTable.GetAttribute("release")) Then
                            If IsNumeric(ndeTable.GetAttribute("primary")) Then
                                If CInt(ndeTable.GetAttribute("primary")) Then
                                    newIDField = ndeTable.GetAttribute("name")
                                End If
                            End If
                            ' A released name already in aOld maps to itself in aNew. One that is
                            ' not is logged as a new field, shown as <new> in the Match column and
                            ' given an empty mapping; a duplicate name throws on Add.
                            If aOld.ContainsKey(ndeTable.GetAttribute("name")) Then
                                aSubItem = New ListViewItem.ListViewSubItem(aList, ndeTable.GetAttribute("name"))
                                aNew.Add(ndeTable.GetAttribute("name"), ndeTable.GetAttribute("name"))
                            Else
                                AddError("Alter", "New Field for " & ndeTable.GetAttribute("name"))
                                aSubItem = New ListViewItem.ListViewSubItem(aList, "<new>")
                                aNew.Add(ndeTable.GetAttribute("name"), "")
                                aList.ForeColor = Color.Blue
                                HasIssues = True
                            End If
                            ' Sub-item 1 is the Match column; the relink branch below edits it by
                            ' that index.
                            aList.SubItems.Add(aSubItem)
                            aSubItem = New ListViewItem.ListViewSubItem(aList, ndeTable.GetAttribute("ordinal"))
                            aList.SubItems.Add(aSubItem)
                            aSubItem = New ListViewItem.ListViewSubItem(aList, ndeTable.GetAttribute("type"))
                            aList.SubItems.Add(aSubItem)
                            aSubItem = New ListViewItem.ListViewSubItem(aList, ndeTable.GetAttribute("size"))
                            aList.SubItems.Add(aSubItem)
                            aSubItem = New ListViewItem.ListViewSubItem(aList, ndeTable.GetAttribute("primary"))
                            aList.SubItems.Add(aSubItem)
                            aSubItem = New ListViewItem.ListViewSubItem(aList, ndeTable.GetAttribute("null"))
                            aList.SubItems.Add(aSubItem)
                            aSubItem = New ListViewItem.ListViewSubItem(aList, ndeTable.GetAttribute("identity"))
                            aList.SubItems.Add(aSubItem)
                            aSubItem = New ListViewItem.ListViewSubItem(aList, ndeTable.GetAttribute("seed"))
                            aList.SubItems.Add(aSubItem)
                            aSubItem = New ListViewItem.ListViewSubItem(aList, ndeTable.GetAttribute("collate"))
                            aList.SubItems.Add(aSubItem)
                            aSubItem = New ListViewItem.ListViewSubItem(aList, ndeTable.GetAttribute("default"))
                            aList.SubItems.Add(aSubItem)
                            ' New-structure rows carry 0 in the F Key column, whereas config rows
                            ' carry their ConfigFieldsID.
                            aSubItem = New ListViewItem.ListViewSubItem(aList, "0")
                            aList.SubItems.Add(aSubItem)
                            ' Every lsvNewField row gets its XML element as Tag, which
                            ' lsvNewField_ItemActivate reads back to find the field name.
                            aList.Tag = ndeTable
                            lsvNewField.Items.Add(aList)
                        Else
                            ' An unreleased XML field that still exists in the live table and in
                            ' the old configuration is treated as the old name of the released
                            ' field named in its configfield attribute.
                            If Configuration.IsFieldExist(Tablename, ndeTable.GetAttribute("name")) Then
                                If aOld.ContainsKey(ndeTable.GetAttribute("name")) Then
                                    ' FindItems returns Nothing if no row has that text; the
                                    ' SubItems access then throws into the outer Catch, and the
                                    ' load returns False.
                                    aList = FindItems(lsvNewField, ndeTable.GetAttribute("configfield"))
                                    ' aNew maps each old field name to the new field its data is
                                    ' copied into: AlterStateMachine reads the key from the old row
                                    ' and writes it to the value's column. An empty value copies
                                    ' nothing.
                                    aNew.Item(ndeTable.GetAttribute("name")) = ndeTable.GetAttribute("configfield")
                                    ' Shows the old name beside the released row. For example, an
                                    ' unreleased OldName with configfield NewName puts OldName in
                                    ' NewName's Match column.
                                    aSubItem = aList.SubItems.Item(1)
                                    aSubItem.Text = ndeTable.GetAttribute("name")
                                End If
                            End If
                        End If
                    Next
                End If
            End If
            Return True
        Catch ex As Exception
            'Handle the Exception
            ExceptionManager.Publish(ex)
            HasIssues = True
        End Try
    End Function
    ''' <summary>
    ''' Both tables live for the form's lifetime and are handed to the AlterStateMachine as the same
    ''' instances, so any relinks made before Alter are what it sees.
    ''' </summary>
    Private aNew As New Hashtable
    Private aOld As New Hashtable

    ''' <summary>
    ''' Linear search over the rows by first-column text. It returns the first match, or Nothing
    ''' when none matches, because the Function falls off the end.
    ''' </summary>
    Public Shared Function FindItems(ByRef aListview As ListView, ByVal text As String) As ListViewItem
        For Each aItem As ListViewItem In aListview.Items
            If aItem.Text = text Then
                Return aItem
            End If
        Next
    End Function
    ''' <summary>
    ''' Appends a Status/Message row to lsvError; lsvError_ItemActivate later shows the full Message
    ''' in txtMessage.
    ''' </summary>
    Private Sub AddError(ByVal aStatus As String, ByVal aMessage As String)
        Try
            Dim aList As New ListViewItem(aStatus)
            aList.SubItems.Add(aMessage)
            lsvError.Items.Add(aList)
        Catch ex As Exception
            'Handle the Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub
#Region "   Setup the Alter Table   "
    ''' <summary>
    ''' True from the moment Alter is about to start an AlterStateMachine until its Finished event
    ''' or a failure inside Alter; sbMain_ButtonClick ignores both buttons meanwhile.
    ''' </summary>
    Private InState As Boolean = False
    ''' <summary>
    ''' Disables both buttons, settles the old key and the target table name, syncs the
    ''' configuration fields, then starts the state machine. Each early exit re-enables the buttons
    ''' so the user can retry.
    ''' </summary>
    Private Sub Alter()
        '-----
        'Purpose:   To create the new table with all the correct properties
        '-----
        Try


            sbMain.Panels("Close").Enabled = False
            sbMain.Panels("Alter").Enabled = False

            ' An empty or cancelled InputBox yields an empty string, so the second check backs out
            ' with the buttons re-enabled.
            If oldIDField.Length = 0 Then oldIDField = InputBox("We could not determine the primary field for the old table. Please enter the field name to begin.", "Manual Table Creation")
            If oldIDField.Length = 0 Then
                sbMain.Panels("Close").Enabled = True
                sbMain.Panels("Alter").Enabled = True
                Exit Sub
            End If
            Dim NewTableName As String


            ' SetCaptionBar returns the MessageBox answer here because ShowMessageBox is True. Any
            ' other answer, including the default Ignore, takes the automatic path.
            If Me.SetCaptionBar("Do you want to manually create the table in the database?", EventLogEntryType.Information, True, "Table Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then


                ' The manual path only records the name; no table is created by this form.
                NewTableName = InputBox("Enter the new table name - we will take care of renaming it to the correct name in the end.", "Manual Table Creation")

                If NewTableName.Length = 0 Then
                    Me.SetCaptionBar("Table can not be blank - exiting procedure", EventLogEntryType.Error, True, "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    sbMain.Panels("Close").Enabled = True
                    sbMain.Panels("Alter").Enabled = True
                    Exit Sub
                End If

            Else
                ' Format applies .NET custom date codes (minute, day, two-digit year, month,
                ' second) with no padding on the single-letter parts, so the suffix length varies.
                NewTableName = Tablename & "_NEW" & Format(Now, "mdyyMs")
                ' LoadATable returning False stops the procedure before the configuration sync and
                ' the state machine.
                If Not Configuration.LoadATable(Tablename, NewTableName) Then
                    Me.SetCaptionBar("Error creating temp table.", EventLogEntryType.Error, True, "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    sbMain.Panels("Close").Enabled = True
                    sbMain.Panels("Alter").Enabled = True
                    Exit Sub
                End If
            End If

            ' objConfig exists here because the Alter button is hidden when LoadTable had no
            ' ConfigTableID.
            Configuration.SyncField(objConfig.GetConfigTablesID(Tablename), True)
            ' InState is raised before Start, so clicks during the machine's run are ignored.
            InState = True
            ' Assigning to the WithEvents field detaches this form's handlers from any previous
            ' machine and attaches them to the new one.
            alterTable = New AlterStateMachine
            With alterTable
                .aNew = aNew
                .newTableName = NewTableName
                .aOld = aOld
                .Configuration = Configuration
                .IgnoreCommands = IgnoreCommands
                .newIDField = newIDField
                .oldIDField = oldIDField
                ' The machine gets the status bar itself, so it can change the panels directly.
                .sbMain = sbMain
                .Tablename = Tablename
                .Start()
            End With

        Catch ex As Exception
            'Handle the Exception
            ExceptionManager.Publish(ex)
            ' A failure before or during Start clears InState here; after a successful Start, only
            ' Finished clears it.
            InState = False
            sbMain.Panels("Close").Enabled = True
            sbMain.Panels("Alter").Enabled = True
        End Try
    End Sub



#End Region

    ''' <summary>
    ''' Retargets the mapping for the activated field. The InputBox defaults to the current aNew
    ''' value, and whatever is returned (empty when cancelled) replaces it.
    ''' </summary>
    Private Sub lsvNewField_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvNewField.ItemActivate
        If IgnoreCommands = False Then
            Try
                ' Tag is always the XML element set in LoadTable, since only that code adds rows
                ' to lsvNewField.
                Dim ndeStructure As System.Xml.XmlElement = lsvNewField.SelectedItems(0).Tag
                If MessageBox.Show("Would you like to change the field that the data will be linked to?", "Table Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Dim aText As String = InputBox("Enter the new field name to link this item too.  Note: If it is linked to another location = the other location will be set to <new>.", "New Table Reference", CStr(aNew.Item(ndeStructure.GetAttribute("name"))))
                    aNew.Item(ndeStructure.GetAttribute("name")) = aText
                End If

            Catch ex As Exception
                'Handle the Exception
                ExceptionManager.Publish(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Column order must match the sub-items LoadTable adds: lsvNewField has a Match column after
    ''' Name, lsvFields does not, and both end with F Key.
    ''' </summary>
    Private Sub TableConflict_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            lsvNewField.View = View.Details
            lsvNewField.GridLines = True
            lsvNewField.FullRowSelect = True
            lsvNewField.Columns.Add("Name", 60, HorizontalAlignment.Left)
            lsvNewField.Columns.Add("Match", 60, HorizontalAlignment.Left)
            lsvNewField.Columns.Add("Sort", 40, HorizontalAlignment.Center)
            lsvNewField.Columns.Add("Type", 80, HorizontalAlignment.Center)
            lsvNewField.Columns.Add("Size", 60, HorizontalAlignment.Center)
            lsvNewField.Columns.Add("Primary", 40, HorizontalAlignment.Center)
            lsvNewField.Columns.Add("Null", 40, HorizontalAlignment.Center)
            lsvNewField.Columns.Add("Identity", 40, HorizontalAlignment.Center)
            lsvNewField.Columns.Add("Seed", 40, HorizontalAlignment.Center)
            lsvNewField.Columns.Add("Collate", 80, HorizontalAlignment.Center)
            lsvNewField.Columns.Add("Default", 80, HorizontalAlignment.Center)
            lsvNewField.Columns.Add("F Key", 40, HorizontalAlignment.Center)

            lsvFields.View = View.Details
            lsvFields.GridLines = True
            lsvFields.FullRowSelect = True
            lsvFields.Columns.Add("Name", 60, HorizontalAlignment.Left)
            lsvFields.Columns.Add("Sort", 40, HorizontalAlignment.Center)
            lsvFields.Columns.Add("Type", 80, HorizontalAlignment.Center)
            lsvFields.Columns.Add("Size", 60, HorizontalAlignment.Center)
            lsvFields.Columns.Add("Primary", 40, HorizontalAlignment.Center)
            lsvFields.Columns.Add("Null", 40, HorizontalAlignment.Center)
            lsvFields.Columns.Add("Identity", 40, HorizontalAlignment.Center)
            lsvFields.Columns.Add("Seed", 40, HorizontalAlignment.Center)
            lsvFields.Columns.Add("Collate", 80, HorizontalAlignment.Center)
            lsvFields.Columns.Add("Default", 80, HorizontalAlignment.Center)
            lsvFields.Columns.Add("F Key", 40, HorizontalAlignment.Center)

            lsvError.View = View.Details
            lsvError.GridLines = True
            lsvError.FullRowSelect = True
            lsvError.Columns.Add("Status", 60, HorizontalAlignment.Center)
            lsvError.Columns.Add("Message", 400, HorizontalAlignment.Left)

        Catch ex As Exception
            'Handle the Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a record count to the status bar progress panel; Cancel is passed through untouched.
    ''' </summary>
    Private Sub SetProgress(ByVal Record As Integer, ByVal Total As Integer, ByRef Cancel As Boolean)
        Try
            ' Update repaints pending areas of the form before the bar changes.
            Me.Update()
            sbMain.Panels("Progress").ProgressBarInfo.Minimum = 0

            ' Case order matters. Record 0 hides the bar even when Total is 0; Record 5 of 20
            ' shows 5/20; Record 20 of 20, or any Record past Total, hides the bar with its value
            ' pinned to Total.
            Select Case Record
                Case Is = 0
                    sbMain.Panels("Progress").Visible = False
                    Exit Select
                Case Is < Total
                    sbMain.Panels("Progress").Visible = True
                    sbMain.Panels("Progress").ProgressBarInfo.Maximum = Total
                    sbMain.Panels("Progress").ProgressBarInfo.Value = Record
                Case Else
                    sbMain.Panels("Progress").Visible = False
                    sbMain.Panels("Progress").ProgressBarInfo.Maximum = Total
                    sbMain.Panels("Progress").ProgressBarInfo.Value = Total
            End Select
        Catch ex As Exception
            'Handle the Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the MessageBox answer, or DialogResult.Ignore when no box is shown or an exception
    ''' occurs.
    ''' </summary>
    Private Function SetCaptionBar( _
    ByVal aTitle As String, _
    Optional ByVal type As EventLogEntryType = EventLogEntryType.Information, _
    Optional ByVal ShowMessageBox As Boolean = False, _
    Optional ByVal aCaption As String = "Application Manager", _
    Optional ByVal aButtons As MessageBoxButtons = MessageBoxButtons.OK, _
    Optional ByVal anIcon As MessageBoxIcon = MessageBoxIcon.None) As DialogResult
        '-----
        'Purpose:   To Set the Title bar with message 
        '   Parameters:
        '       aTitle          : String            : The Message to be Displayed
        '       type            : EventLogEntryType : Type of entry, selects the status image
        '       ShowMessageBox  : Boolean           : Display a Message box as well
        '       aCaption        : String            : If Above is true - this will go on the caption of the msgbox
        '-----
        Dim retVal As DialogResult = DialogResult.Ignore
        Try
            If _Timer Is Nothing Then
                ' SynchronizingObject makes Elapsed run on the form's UI thread so the handler can
                ' touch sbMain; AutoReset False fires it once per start.
                _Timer = New System.Timers.Timer(New TimeSpan(0, 0, 4).TotalMilliseconds)
                _Timer.AutoReset = False
                _Timer.SynchronizingObject = Me
            End If
            ' Disabling here and re-enabling below restarts the countdown, so each new message
            ' gets its full four seconds.
            If _Timer.Enabled Then _Timer.Enabled = False
            sbMain.Panels("Status").Text = aTitle
            Select Case type
                Case EventLogEntryType.Information
                    ' Image indexes 0 to 4 follow the entry types in the order listed; any other
                    ' value leaves the previous image.
                    sbMain.Panels("Status").Appearance.Image = 0
                Case EventLogEntryType.SuccessAudit
                    sbMain.Panels("Status").Appearance.Image = 1
                Case EventLogEntryType.Warning
                    sbMain.Panels("Status").Appearance.Image = 2
                Case EventLogEntryType.Error
                    sbMain.Panels("Status").Appearance.Image = 3
                Case EventLogEntryType.FailureAudit
                    sbMain.Panels("Status").Appearance.Image = 4
                Case Else
            End Select
            sbMain.Panels("Status").ToolTipText = aTitle
            If type = EventLogEntryType.Information Or type = EventLogEntryType.SuccessAudit Then
                'Making the Status Window easier to read
            Else
                ' Warnings, errors and failure audits are also logged as exceptions.
                ExceptionManager.Publish(New Exception(aTitle))
                'Making the Status Window easier to read
            End If


            _Timer.Enabled = True
            ' The timer is already running, so the status text can clear while the MessageBox is
            ' still open.
            If ShowMessageBox Then retVal = MessageBox.Show(aTitle, aCaption, aButtons, anIcon)

        Catch ex As Exception
            'Handle the Exception
            ExceptionManager.Publish(ex)
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Clears the text and tooltip but leaves the icon as it was.
    ''' </summary>
    Private Sub _Timer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _Timer.Elapsed
        Try
            _Timer.Enabled = False
            sbMain.Panels("Status").Text = ""
            sbMain.Panels("Status").ToolTipText = ""
        Catch ex As Exception
            'Handle the Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    Private Sub lsvError_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvError.ItemActivate
        Try
            ' Copies the Message column of the activated error row into txtMessage so that long
            ' messages can be read whole.
            txtMessage.Text = lsvError.SelectedItems(0).SubItems(1).Text


        Catch ex As Exception
            'Handle the Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    Private Sub sbMain_ButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinStatusBar.PanelEventArgs) Handles sbMain.ButtonClick
        Try

            ' Both buttons are ignored while a state machine run is in progress.
            If Not InState Then
                Select Case e.Panel.Key
                    Case Is = "Close"
                        ' The label reads Close when LoadTable had no ConfigTableID, giving
                        ' Cancel; any other label gives OK. Setting DialogResult closes a form
                        ' shown modally.
                        If sbMain.Panels("Close").Text = "Close" Then
                            Me.DialogResult = DialogResult.Cancel
                        Else
                            Me.DialogResult = DialogResult.OK
                        End If
                        Exit Select
                    Case Is = "Alter"
                        Alter()
                        Exit Select
                End Select
            End If
        Catch ex As Exception
            'Handle the Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears InState so the buttons respond again and posts the outcome. Failure goes through
    ''' SetCaptionBar as Error and is therefore also published.
    ''' </summary>
    Private Sub alterTable_Finished(ByVal Success As Boolean) Handles alterTable.Finished
        Try
            InState = False
            If Success Then
                SetCaptionBar("Table altered successfully", EventLogEntryType.SuccessAudit)
            Else
                SetCaptionBar("Table failed to alter", EventLogEntryType.Error)
            End If
        Catch ex As Exception
            'Handle the Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' aMessage is dropped; only the counts reach the progress panel.
    ''' </summary>
    Private Sub alterTable_SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles alterTable.SetProgress
        Try
            SetProgress(Record, Total, Cancel)
        Catch ex As Exception
            'Handle the Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the machine use the form's status bar and message boxes. Sticky is ignored, and the
    ''' MessageBox answer flows back through the ByRef retVal.
    ''' </summary>
    Private Sub alterTable_SetResponse(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As System.Windows.Forms.MessageBoxButtons, ByVal anIcon As System.Windows.Forms.MessageBoxIcon, ByVal Sticky As Boolean, ByRef retVal As System.Windows.Forms.DialogResult) Handles alterTable.SetResponse
        Try
            retVal = SetCaptionBar(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon)
        Catch ex As Exception
            'Handle the Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub
End Class
